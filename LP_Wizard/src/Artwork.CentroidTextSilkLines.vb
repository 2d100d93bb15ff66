Imports LPCore.Data

Partial Module Artwork

    ''============================================================================
	''' <summary>
	''' Add Chip capacitor centroid
	''' </summary>
	''' 
    Public Sub AddCY(ByVal XonCY As Boolean)

        ' Draws a V1 by V2 rectangle at the pattern origin offset on the CY layer. It then adds
        ' one horizontal and one vertical dimension for it, and adds the centroid mark when XonCY
        ' is set.
        Dim indx As Integer
        Dim CxCY As Double
		Dim Loc As Structures.sLoc
        Dim Rect As Structures.sRect

		' Half the CY line width, used to push each dimension to the outer edge of the drawn
		' stroke rather than its centre line.
		CxCY = ThisDoc.Draft.CyLn / 2
		'Rectangle attributes
		Loc.X = LandPatrn.OriginOffset.X
		Loc.Y = LandPatrn.OriginOffset.Y
        Rect.size.W = LandPatrn.Dimens.V1
        Rect.size.halfW = Rect.size.W / 2.0#
        Rect.size.H = LandPatrn.Dimens.V2
        Rect.size.halfH = Rect.size.H / 2.0#

        '======================================================== Create Rectangle
        indx = GetArtworkSize()
        ' The index from GetArtworkSize is used as the new upper bound, so the array grows just
        ' enough to hold the slot filled on the next line.
        ReDim Preserve LandPatrn.Artworks(indx)

        'Add new Rectangle to array of Artworks
        LandPatrn.Artworks(indx) = CreateRect(LayerNumber.CY, Loc, "T", Rect, ThisDoc.Draft.CyLn, "", False)

        '============================================================= Add Dimens
        indx = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(indx)
		LandPatrn.DimPts(indx).iLyr = LayerNumber.CY
		LandPatrn.DimPts(indx).View = "T"
		LandPatrn.DimPts(indx).PtA.X = Loc.X - Rect.size.halfW
		' Width dimension sits below the rectangle in negated Y. With Loc.Y 0, V2 1.0 and CyLn
		' 0.1, PtA.Y is -0.5 - 0.05 = -0.55.
		LandPatrn.DimPts(indx).PtA.Y = -Loc.Y - Rect.size.halfH - CxCY
		LandPatrn.DimPts(indx).PtB.X = Loc.X + Rect.size.halfW
        LandPatrn.DimPts(indx).PtB.Y = LandPatrn.DimPts(indx).PtA.Y
		' This equals PtA.Y, because halfH + CxCY is (V2 + CyLn)/2. In the example it is also
		' -0.55.
		LandPatrn.DimPts(indx).Align = -Loc.Y - (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(indx).Offset = DimMod.Up
        LandPatrn.DimPts(indx).Extend = DimMod.Lt
        LandPatrn.DimPts(indx).Orient = DimMod.H
        LandPatrn.DimPts(indx).Value = "V1"

        indx = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(indx)
		LandPatrn.DimPts(indx).iLyr = LayerNumber.CY
		LandPatrn.DimPts(indx).View = "T"
		' Height dimension stands to the right of the rectangle, outside the stroke by half the
		' line width, and spans from its bottom edge to its top edge.
		LandPatrn.DimPts(indx).PtA.X = Loc.X + Rect.size.halfW + CxCY
		LandPatrn.DimPts(indx).PtA.Y = -Loc.Y - Rect.size.halfH
		LandPatrn.DimPts(indx).PtB.X = LandPatrn.DimPts(indx).PtA.X
		LandPatrn.DimPts(indx).PtB.Y = -Loc.Y + Rect.size.halfH
		' Mirrors the Align rule of the width dimension on the X side: centre X plus half of (V1 +
		' CyLn).
		LandPatrn.DimPts(indx).Align = Loc.X + (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(indx).Offset = DimMod.Up
        LandPatrn.DimPts(indx).Extend = DimMod.DnRt
        LandPatrn.DimPts(indx).Orient = DimMod.V
        LandPatrn.DimPts(indx).Value = "V2"

        If XonCY Then
            AddCentroid()
        End If

    End Sub

    ''============================================================================
	''' <summary>
	''' Add Chip capacitor centroid
	''' </summary>
	''' 
    Public Sub AddCentroid()

        ' Draws a 0.7 diameter wireframe circle at the absolute origin, flagged as the centroid,
        ' and crosses it with one vertical and one horizontal line. The mark ignores the origin
        ' offset that AddCY uses.
        Dim indx As Integer
        Dim Circ As Structures.sCirc
		Dim Loc As Structures.sLoc
		Dim Loc2 As Structures.sLoc

		Loc2.X = 0.0#
		Loc2.Y = 0.0#
		Circ.D = 0.7

		indx = GetArtworkSize()
		ReDim Preserve LandPatrn.Artworks(indx)
		LandPatrn.Artworks(indx) = CreateCircle(LayerNumber.CY, Loc2, "T", Circ, ThisDoc.Draft.CyLn, "", False)
		' The circle is switched to wireframe after creation so it is drawn as an outline.
		LandPatrn.Artworks(indx).eEntityRepresentationType = Structures.sArt.EntityRepresentationType_e.WireFrame_e
		LandPatrn.Artworks(indx).Centroid = True

		Loc2.X = 0.0#
		Loc2.Y = -0.5
		Loc.X = Loc2.X
		' The fourth CreateLine argument is passed the same way CreateSegment passes end minus
		' start. The vertical stroke starts at Y -0.5 with an extent of 1.0, so it spans -0.5 to
		' 0.5 and overhangs the 0.35 radius circle.
		Loc.Y = -2.0 * Loc2.Y
		indx = GetArtworkSize()
		ReDim Preserve LandPatrn.Artworks(indx)
		LandPatrn.Artworks(indx) = CreateLine(LayerNumber.CY, Loc2, "T", Loc, ThisDoc.Draft.CyLn, "")

		Loc2.X = -0.5
		Loc2.Y = 0.0#
		' Same construction turned 90 degrees: X runs from -0.5 with an extent of 1.0.
		Loc.X = -2.0 * Loc2.X
		Loc.Y = Loc2.Y
		indx = GetArtworkSize()
		ReDim Preserve LandPatrn.Artworks(indx)
		LandPatrn.Artworks(indx) = CreateLine(LayerNumber.CY, Loc2, "T", Loc, ThisDoc.Draft.CyLn, "")

	End Sub

	''============================================================================
	''' <summary>
	''' Add the 3D outline
	''' </summary>
	''' 
    Public Sub Add3DOtl(ByVal Rect As Structures.sRect, ByVal StrA As String, ByVal StrB As String)

        ' Draws the given rectangle centred at (0,0) on the outline layer with the body outline
        ' line width. It adds a width and a height dimension labelled with the caller's StrA and
        ' StrB.
        Dim indx As Integer
        Dim Loc As Structures.sLoc

        '======================================================== Create Rectangle
        Loc.X = 0.0#
        Loc.Y = 0.0#
        indx = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(indx)
        'Add new Rectangle to array of Artworks
        LandPatrn.Artworks(indx) = CreateRect(LayerNumber.Otl, Loc, "T", Rect, ThisDoc.Draft.BdyOtl, "", False)

		indx = GetDimArtSize()
		ReDim Preserve LandPatrn.DimPts(indx)
		LandPatrn.DimPts(indx).iLyr = LayerNumber.Otl
		LandPatrn.DimPts(indx).View = "T"
        ' The width dimension spans the bottom edge in negated Y. PtB mirrors PtA across the Y
        ' axis.
        LandPatrn.DimPts(indx).PtA.X = -Rect.size.W / 2.0#
        LandPatrn.DimPts(indx).PtA.Y = -Rect.size.H / 2.0#
        LandPatrn.DimPts(indx).PtB.X = -LandPatrn.DimPts(indx).PtA.X
        LandPatrn.DimPts(indx).PtB.Y = LandPatrn.DimPts(indx).PtA.Y
        ' Offset below the body by half the body outline width, taken from LandPatrn.Dimens.V2
        ' rather than from Rect.
        LandPatrn.DimPts(indx).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.BdyOtl) / 2.0#
        LandPatrn.DimPts(indx).Offset = DimMod.Up
        LandPatrn.DimPts(indx).Extend = DimMod.Lt
        LandPatrn.DimPts(indx).Orient = DimMod.H
        LandPatrn.DimPts(indx).Value = StrA

		indx = GetDimArtSize()
		ReDim Preserve LandPatrn.DimPts(indx)
		LandPatrn.DimPts(indx).iLyr = LayerNumber.Otl
		LandPatrn.DimPts(indx).View = "T"
        LandPatrn.DimPts(indx).PtA.X = Rect.size.W / 2.0#
        LandPatrn.DimPts(indx).PtA.Y = -Rect.size.H / 2.0#
        ' The height dimension runs up the right edge: PtB negates PtA.Y, so it spans -H/2 to
        ' +H/2.
        LandPatrn.DimPts(indx).PtB.X = LandPatrn.DimPts(indx).PtA.X
        LandPatrn.DimPts(indx).PtB.Y = -LandPatrn.DimPts(indx).PtA.Y
        LandPatrn.DimPts(indx).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.BdyOtl) / 2.0#
        LandPatrn.DimPts(indx).Offset = DimMod.Up
        LandPatrn.DimPts(indx).Extend = DimMod.DnRt
        LandPatrn.DimPts(indx).Orient = DimMod.V
        LandPatrn.DimPts(indx).Value = StrB

    End Sub

	''============================================================================
	''' <summary>
	''' Add the 3D silk text
	''' </summary>
	''' <param name="A">Body Dimens.A.nom dimension</param>
	''' <param name="B">Body Dimens.B.nom dimension</param>
	''' 
    Public Sub AddSilkText(ByVal A As Double, ByVal B As Double)

		' Places the reference designator at (0,0) on the silkscreen text layer. The text is
		' turned 90 degrees when B is greater than A; equal sizes keep 0.
		Dim indx As Integer

		Dim Ht As Double
		Dim Loc As Structures.sLoc
		Dim Ang As Integer

		'Calculate height ans set location
		Ht = ThisDoc.Draft.SilkTxt.Ratio * ThisDoc.Draft.SilkTxt.H / 100.0#
		Ht = LP_Misc.Rounding.Round5(Ht)
		Loc.X = 0.0#
		Loc.Y = 0.0#

		If B > A Then
			Ang = 90
		Else
			Ang = 0
		End If

		' A zero or negative silk text height suppresses the text entirely.
		If ThisDoc.Draft.SilkTxt.H > 0.0# Then
			indx = GetArtworkSize()
			ReDim Preserve LandPatrn.Artworks(indx)
			'Add text to the array of Artworks
			LandPatrn.Artworks(indx) = CreateText(LayerNumber.SST, Loc, "T", ThisDoc.Draft.SilkTxt.H, Ht, Ang, strRefDes)
		End If

	End Sub

	''============================================================================
	''' <summary>
	''' Add the 3D assembly text
	''' </summary>
	''' <param name="A">Body Dimens.A.nom dimension</param>
	''' <param name="B">Body Dimens.B.nom dimension</param>
	''' 
    Public Sub AddAsyText(ByVal A As Double, ByVal B As Double)

        ' Sizes the assembly reference designator to fit across the shorter body side, then places
        ' it on the assembly text layer.
        Dim indx As Integer
        Dim Ht As Double
        Dim Loc As Structures.sLoc
        Dim DgtWd As Double
        Dim Ang As Integer
		Dim Hdim As Double

        Loc.X = 0.0#
        Loc.Y = 0.0#
        ' Reserves room equal to four assembly line widths.
        DgtWd = 4.0# * ThisDoc.Draft.AsyLn
        If B > A Then
            Ang = 90
            ' Whichever side is shorter sets the height budget. For example, A 2.0, B 1.25 and
            ' AsyLn 0.1 give angle 0 and Hdim 1.25 - 0.4 = 0.85.
            Hdim = A - DgtWd
        Else
            Ang = 0
            Hdim = B - DgtWd
        End If

        ' Polarized CHP, MLF, MLD and SOD parts with nominal A under 4 move the text 0.45 in +X.
        If ThisDoc.Comp.Misc.Polarized And ThisDoc.Comp.Dimens.A.nom < 4 And _
            (calctype = CompType.CHP Or calctype = CompType.MLF Or _
            calctype = CompType.MLD Or calctype = CompType.SOD) Then
            Loc.X += 0.45
        End If

        ' The height is clamped into the Hmin..Hmax range. In the example, Hmax 0.8 would give a
        ' height of 0.8, while Hmin 1.0 would give 1.0.
        If Hdim > ThisDoc.Draft.AssyTxt.Hmax Then
            Ht = ThisDoc.Draft.AssyTxt.Hmax
        ElseIf Hdim < ThisDoc.Draft.AssyTxt.Hmin Then
            Ht = ThisDoc.Draft.AssyTxt.Hmin
        Else
            Ht = Hdim
        End If

		Dim lngWd As Double

        ' Stroke width as a percentage of the final height, rounded with Round5, as in
        ' AddSilkText.
        lngWd = ThisDoc.Draft.AssyTxt.Ratio * Ht / 100.0#
		lngWd = LP_Misc.Rounding.Round5(lngWd)

        If Ht > 0.0# Then
			indx = GetArtworkSize()
			ReDim Preserve LandPatrn.Artworks(indx)
			LandPatrn.Artworks(indx) = CreateText(LayerNumber.ADT, Loc, "T", Ht, lngWd, Ang, strRefDes)
		End If

    End Sub

    ''============================================================================
    ''' <summary>
    ''' Add 3D assembly polarity symbol
    ''' </summary>
    ''' <param name="Origin">polarity origin</param>
    ''' <param name="Length">polarity length</param>
    ''' <param name="n">offset in X direction</param>
    ''' 
    Public Sub AddAsyPolarity(ByVal Origin As Structures.sLoc, ByVal Length As Double, ByVal n As Double)

		' Draws a row of vertical assembly lines, each Length long, that together fill a band of
		' roughly MxHt.
		Dim MxHt As Double
		Dim Loc2 As Structures.sLoc
		Dim numLns As Integer
		Dim indx As Integer
		Dim i As Integer

		' Parts with nominal A above 1.8 get a fixed band: 30 mil converted for inch or mil
		' documents, otherwise 0.8. Smaller parts use half of A; for example, A 1.0 gives 0.5.
		If ThisDoc.Comp.Dimens.A.nom > 1.8 Then
			If ThisDoc.Unit = iUnit.Inches Or ThisDoc.Unit = iUnit.Mils Then
				MxHt = Utilities.mil2mm(30.0)
			Else
				MxHt = 0.8 '0.8 mm
			End If
		Else
			MxHt = 0.5 * ThisDoc.Comp.Dimens.A.nom
		End If

        Loc2.Y = Length
		Loc2.X = 0.0#
		' The loop runs from 0 to numLns, so it draws numLns + 1 lines. For example, MxHt 0.8 and
		' AsyLn 0.1 give 8 - 2 = 6, so 7 lines.
		numLns = CInt(MxHt / ThisDoc.Draft.AsyLn) - 2
		For i = 0 To numLns
			indx = GetArtworkSize()
			ReDim Preserve LandPatrn.Artworks(indx)
            ' Origin is passed ByVal, so shifting it here advances only the local copy. Each line,
            ' including the first, sits n further in X than the one before.
            Origin.X = LP_Misc.Rounding.Round5(Origin.X + n)
			LandPatrn.Artworks(indx) = CreateLine(LayerNumber.ADT, Origin, DimMod.Top, Loc2, ThisDoc.Draft.AsyLn, "")
		Next i

    End Sub


    ''============================================================================
    ''' <summary>
    ''' Build the basic silkscreen lines.
    ''' </summary>
    ''' <param name="Origin">Origin of line pattern</param>
    ''' <param name="BodyOffset">Offset of body</param>
    ''' <param name="BodyCornerRad">Body corner radius for rounded corner</param>
    ''' 
    Public Function CreateGenericSilkLines(ByVal Origin As Structures.sLoc, _
                                            ByVal Rect As Structures.sRect, _
                                            ByVal BodyOffset As Structures.sLoc, _
                                            ByVal CYOffset As Structures.sLoc, _
                                            ByVal MinLen As Double, _
                                            ByVal BodyCornerRad As Double) As Boolean

        ' Returns True only if none of the four sides drew any piece. Any CreateSegment call that
        ' drew something returns False and clears rtn, but the remaining sides are still
        ' processed.
        Dim Line As Structures.sLine
        Dim rtn As Boolean

        rtn = True

        Rect.size.halfW = Rect.size.W / 2.0#
        Rect.size.halfH = Rect.size.H / 2.0#

        '=========================================================== Top horizontal line
        Line.Startpoint.X = LP_Misc.Rounding.Round5(Origin.X - Rect.size.halfW + BodyCornerRad)
        Line.Startpoint.Y = LP_Misc.Rounding.Round5(Origin.Y + Rect.size.halfH)
        Line.Endpoint.X = LP_Misc.Rounding.Round5(Origin.X + Rect.size.halfW - BodyCornerRad)
        Line.Endpoint.Y = LP_Misc.Rounding.Round5(Line.Startpoint.Y)
        If Not CreateSegment(Line, MinLen) Then
            rtn = False
        End If
        '=========================================================== Bottom horizontal line
        Line.Startpoint.Y = LP_Misc.Rounding.Round5(Origin.Y - Rect.size.halfH)
        Line.Endpoint.Y = Line.Startpoint.Y
        If Not CreateSegment(Line, MinLen) Then
            rtn = False
        End If
        '=========================================================== Left vertical line
        Line.Startpoint.X = LP_Misc.Rounding.Round5(Origin.X - Rect.size.halfW)
        Line.Startpoint.Y = LP_Misc.Rounding.Round5(Origin.Y - Rect.size.halfH + BodyCornerRad)
        Line.Endpoint.X = Line.Startpoint.X
        Line.Endpoint.Y = LP_Misc.Rounding.Round5(Origin.Y + Rect.size.halfH - BodyCornerRad)
        If Not CreateSegment(Line, MinLen) Then
            rtn = False
        End If
        '=========================================================== Right vertical line
        Line.Startpoint.X = LP_Misc.Rounding.Round5(Origin.X + Rect.size.halfW)
        Line.Endpoint.X = Line.Startpoint.X
        If Not CreateSegment(Line, MinLen) Then
            rtn = False
        End If

        Return rtn

    End Function

    ''' <summary>
    ''' Adds two silkscreen dimensions labelled R1 and R2 for a body rectangle, moved inward when
    ''' the corners are rounded.
    ''' </summary>
    Public Sub AddGenericSilkDimens(ByVal Origin As Structures.sLoc, _
        ByVal Rect As Structures.sRect, _
        ByVal CYOffset As Structures.sLoc, _
        ByVal BodyCornerRad As Double)

        Dim indx As Integer
        Dim W As Double
        Dim adj As Double

        ' With rounded corners the dimension points move inward by the radius less one silk line
        ' width. For example, radius 0.25 and SilkLn 0.2 give 0.05; square corners give 0.
        If BodyCornerRad > 0.0# Then
            adj = BodyCornerRad - ThisDoc.Draft.SilkLn
        Else
            adj = 0.0#
        End If

        '============================================================ Add height dimens
        indx = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(indx)
        LandPatrn.DimPts(indx).iLyr = LayerNumber.SST
        LandPatrn.DimPts(indx).View = DimMod.Top
        'Add Height 1 Dim
        LandPatrn.DimPts(indx).PtA.X = Origin.X - Rect.size.halfW
        LandPatrn.DimPts(indx).PtA.Y = -Origin.Y - Rect.size.halfH + adj
        LandPatrn.DimPts(indx).PtB.X = Origin.X + Rect.size.halfW
        LandPatrn.DimPts(indx).PtB.Y = LandPatrn.DimPts(indx).PtA.Y
        ' The horizontal dimension is aligned from the pattern origin offset plus CYOffset, in
        ' negated Y, using the V2 and CyLn sizes.
        W = LandPatrn.OriginOffset.Y + CYOffset.Y
        LandPatrn.DimPts(indx).Align = -W - (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2.0#
        LandPatrn.DimPts(indx).Offset = DimMod.Up
        LandPatrn.DimPts(indx).Extend = DimMod.Lt
        LandPatrn.DimPts(indx).Orient = DimMod.H
        LandPatrn.DimPts(indx).Value = "R1"

        indx = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(indx)
        LandPatrn.DimPts(indx).iLyr = LayerNumber.SST
        LandPatrn.DimPts(indx).View = DimMod.Top
        'Add Width 2 dimens
        LandPatrn.DimPts(indx).PtA.X = Origin.X + Rect.size.halfW - adj
        LandPatrn.DimPts(indx).PtA.Y = -Origin.Y - Rect.size.halfH
        LandPatrn.DimPts(indx).PtB.X = LandPatrn.DimPts(indx).PtA.X
        LandPatrn.DimPts(indx).PtB.Y = -Origin.Y + Rect.size.halfH
        ' Same rule on the X side for the vertical dimension, using V1.
        W = LandPatrn.OriginOffset.X + CYOffset.X
        LandPatrn.DimPts(indx).Align = W + (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2.0#
        LandPatrn.DimPts(indx).Offset = DimMod.Up
        LandPatrn.DimPts(indx).Extend = DimMod.DnRt
        LandPatrn.DimPts(indx).Orient = DimMod.V
        LandPatrn.DimPts(indx).Value = "R2"

    End Sub

    ''============================================================================
	''' <summary>Does pad, mounting hole and keepout clearance check,
    ''' creates silkscreen lines from the simple line with amount line segments </summary>
    ''' 
    Public Function CreateSegment(ByVal Line As Structures.sLine, ByVal MinLen As Double) As Boolean

        ' Clips one silkscreen line against an enlarged outline of every pad, mounting hole and
        ' keepout. It collects the blocked spans in PadSegs, trims or splits the line around them,
        ' and draws each remaining piece longer than MinLen.
        Dim k As Integer
        Dim indx As Integer
        Dim i As Integer
        Dim PadOffset As Integer
        Dim l As Double
        Dim Circ As Structures.sCirc
        Dim PadCoord As Structures.sLoc
        Dim NewLine As Structures.sLine
        Dim XonLine As Integer
        Dim Rect As Structures.sRect
        Dim LSeg As Structures.sLine
        Dim MinSpc As Double
        Dim PadSeg As Structures.sLine
		Dim Xseg As ArrayList
        Dim RtnSuccess As Boolean
        Dim TmpW As Double

        ' The clearance is added to full pad sizes, so it is doubled. For example, SilkLn 0.2 and
        ' Silk2Pad 0.2 give 0.3 and, if already on the XYrnd grid, a MinSpc of 0.6, which keeps
        ' the line centre 0.3 from each pad edge.
        MinSpc = LP_Misc.Rounding.Round5((ThisDoc.Draft.SilkLn / 2.0#) + ThisDoc.Rule.Silk2Pad)
        MinSpc = 2.0# * LP_Misc.Rounding.RoundUp(MinSpc, ThisDoc.Proc.Setting.XYrnd)
        ' True means no piece was drawn; callers keep it as the SilkOtl warning.
        RtnSuccess = True

        ' The trimming below measures length as end minus start, so it relies on the points being
        ' in ascending order after this call.
        OrderPoints(Line)

        Xseg = New ArrayList()
        Xseg.Add(Line)
        ' XonLine is 1 for a vertical line (equal X at both ends) and 0 otherwise. It selects
        ' which coordinate the cuts are made on.
        If Line.Startpoint.X = Line.Endpoint.X Then
            XonLine = 1
        Else
            XonLine = 0
        End If

        Dim PadSegs As New ArrayList()

        '============================================ Clearance around SMD pads
        If Not LandPatrn.Pins Is Nothing Then
            ' Pins, mounting holes and keepouts are all walked from index 1, so slot 0 of each
            ' array is never read.
            For indx = 1 To UBound(LandPatrn.Pins)
                PadCoord.X = LandPatrn.Pins(indx).Loc.X
                PadCoord.Y = LandPatrn.Pins(indx).Loc.Y
                PadOffset = LandPatrn.Pins(indx).iStk

                'integrity check for the function ChkCirc2Line
                IntrSect.Pt.Valid = False
                IntrSect.Pt1.Valid = False
                IntrSect.Pt2.Valid = False
                ' Round pads grow their diameter by MinSpc. Other pads are treated as rectangles,
                ' with width and height swapped when the pin is rotated 90 degrees.
                If LandPatrn.PadStacks(PadOffset).Sym = Shape.Circ.sym Then
                    Circ.D = LP_Misc.Rounding.Round5(GetPadCirc(PadOffset) + MinSpc)
                    Circ.R = Circ.D / 2.0#
                    Circ.Loc.X = PadCoord.X
                    Circ.Loc.Y = PadCoord.Y

                    ChkCirc2Line(Circ, Line, True)

                Else 'Not a circle pad use a rectangle
                    Rect.size = GetPadRect(PadOffset)
                    If LandPatrn.Pins(indx).Rot = 90 Then
                        TmpW = Rect.size.W
                        Rect.size.W = LP_Misc.Rounding.Round5(Rect.size.H + MinSpc)
                        Rect.size.H = LP_Misc.Rounding.Round5(TmpW + MinSpc)
                    Else
                        Rect.size.W = LP_Misc.Rounding.Round5(Rect.size.W + MinSpc)
                        Rect.size.H = LP_Misc.Rounding.Round5(Rect.size.H + MinSpc)
                    End If
                    Rect.size.halfW = Rect.size.W / 2.0#
                    Rect.size.halfH = Rect.size.H / 2.0#
                    Rect.Loc.X = PadCoord.X
                    Rect.Loc.Y = PadCoord.Y
                    ' A line wholly inside the enlarged pad is recorded as blocked along its whole
                    ' length. Otherwise only its crossing with the rectangle is tested.
                    If ChkLineInsideRect(Rect, Line) Then
                        Add2XSeg(PadSegs, Line, XonLine)
                    Else
                        ChkRect2Line(Rect, Line)
                    End If
                End If
                ' Runs once per pin after the shape test, so each pin's crossing is added to
                ' PadSegs before the next pin's test.
                CreateXSeg(XonLine, Line, PadSegs)
            Next indx
        End If

        '============================================ Clearance around mounting hole
        If Not LandPatrn.Mtg Is Nothing Then
            For indx = 1 To UBound(LandPatrn.Mtg)
                PadCoord.X = LandPatrn.Mtg(indx).Loc.X
                PadCoord.Y = LandPatrn.Mtg(indx).Loc.Y
                PadOffset = LandPatrn.Mtg(indx).iStk
                'integrity check for the function ChkCirc2Line
                IntrSect.Pt.Valid = False
                IntrSect.Pt1.Valid = False
                IntrSect.Pt2.Valid = False
                ' Plated holes clear around their pad size, unplated holes only around their
                ' drilled diameter DX.
                If LandPatrn.PadStacks(PadOffset).Hole.Plate Then
                    Circ.D = LP_Misc.Rounding.Round5(GetPadCirc(PadOffset) + MinSpc)
                Else
                    Circ.D = LP_Misc.Rounding.Round5((LandPatrn.PadStacks(PadOffset).Hole.DX) + MinSpc)
                End If
                Circ.R = Circ.D / 2.0#
                Circ.Loc.X = PadCoord.X
                Circ.Loc.Y = PadCoord.Y

                ChkCirc2Line(Circ, Line, True)
                CreateXSeg(XonLine, Line, PadSegs)
            Next indx
        End If

        '============================================ Clearance around keepout
        If Not LandPatrn.Key Is Nothing Then
            For indx = 1 To UBound(LandPatrn.Key)
                PadCoord.X = LandPatrn.Key(indx).Loc.X
                PadCoord.Y = LandPatrn.Key(indx).Loc.Y
                PadOffset = LandPatrn.Key(indx).iStk
                'integrity check for the function ChkCirc2Line
                IntrSect.Pt.Valid = False
                IntrSect.Pt1.Valid = False
                IntrSect.Pt2.Valid = False
                ' Keepouts always clear around the hole diameter DX of their pad stack.
                Circ.D = LP_Misc.Rounding.Round5((LandPatrn.PadStacks(PadOffset).Hole.DX) + MinSpc)
                Circ.R = Circ.D / 2.0#
                Circ.Loc.X = PadCoord.X
                Circ.Loc.Y = PadCoord.Y

                ChkCirc2Line(Circ, Line, True)
                CreateXSeg(XonLine, Line, PadSegs)
            Next indx
        End If

        ' The starting list holding the whole line is dropped; from here Xseg collects only the
        ' pieces left after cutting.
        Xseg = New ArrayList()
        '==================================== Correct Line segment 
		If Not PadSegs Is Nothing Then
			If XonLine = 1 Then
				'On X
				LSeg.Startpoint.X = Line.Startpoint.X
				LSeg.Endpoint.X = Line.Endpoint.X
				l = Line.Endpoint.Y - Line.Startpoint.Y
                For i = 0 To PadSegs.Count - 1
                    If l <= 0 Then Exit For
                    PadSeg = CType(PadSegs(i), Structures.sLine)
                    'Top Line cut
                    If Not PadSeg.Startpoint.Y > Line.Startpoint.Y And PadSeg.Endpoint.Y > Line.Startpoint.Y And Not PadSeg.Endpoint.Y > Line.Endpoint.Y Then
                        Line.Startpoint.Y = PadSeg.Endpoint.Y
                        'Bottom Line cut
                    ElseIf Not PadSeg.Endpoint.Y < Line.Endpoint.Y And PadSeg.Startpoint.Y < Line.Endpoint.Y And Not PadSeg.Startpoint.Y < Line.Startpoint.Y Then
                        Line.Endpoint.Y = PadSeg.Startpoint.Y
                        'Line Segment in two parts
                    ElseIf PadSeg.Startpoint.Y > Line.Startpoint.Y And PadSeg.Endpoint.Y < Line.Endpoint.Y Then
                        LSeg.Startpoint.Y = Line.Startpoint.Y
                        LSeg.Endpoint.Y = PadSeg.Startpoint.Y
                        Xseg.Add(LSeg)
                        Line.Startpoint.Y = PadSeg.Endpoint.Y
                    End If
                Next i
                l = Line.Endpoint.Y - Line.Startpoint.Y
            Else
                'On Y
                LSeg.Startpoint.Y = Line.Startpoint.Y
                LSeg.Endpoint.Y = Line.Startpoint.Y
                l = Line.Endpoint.X - Line.Startpoint.X
                For i = 0 To PadSegs.Count - 1
                    If l <= 0 Then Exit For
                    PadSeg = CType(PadSegs(i), Structures.sLine)
                    'Top Line cut
                    If Not PadSeg.Startpoint.X > Line.Startpoint.X And PadSeg.Endpoint.X > Line.Startpoint.X And Not PadSeg.Endpoint.X > Line.Endpoint.X Then
                        Line.Startpoint.X = PadSeg.Endpoint.X
                        'Bottom Line cut
                    ElseIf Not PadSeg.Endpoint.X < Line.Endpoint.X And PadSeg.Startpoint.X < Line.Endpoint.X And Not PadSeg.Startpoint.X < Line.Startpoint.X Then
                        Line.Endpoint.X = PadSeg.Startpoint.X
                        'Line Segment in two parts
                    ElseIf PadSeg.Startpoint.X > Line.Startpoint.X And PadSeg.Endpoint.X < Line.Endpoint.X Then
                        LSeg.Startpoint.X = Line.Startpoint.X
                        LSeg.Endpoint.X = PadSeg.Startpoint.X
                        Xseg.Add(LSeg)
                        Line.Startpoint.X = PadSeg.Endpoint.X
                    End If
                    ' Recomputed after each span so the loop stops once cuts have consumed the
                    ' whole line.
                    l = Line.Endpoint.X - Line.Startpoint.X
                Next i
            End If
        End If

        ' Whatever length remains after all cuts becomes the last piece.
        If l > 0.0# Then Xseg.Add(Line)

        '=================================== Create Line segment
        If Not Xseg Is Nothing Then
            For k = 0 To Xseg.Count - 1
                LSeg = CType(Xseg(k), Structures.sLine)
                NewLine.Startpoint.X = LSeg.Startpoint.X
                NewLine.Startpoint.Y = LSeg.Startpoint.Y
                ' Each piece is drawn from its start with a rounded end-minus-start extent. Pieces
                ' not longer than MinLen are dropped, and drawing any piece makes the result
                ' False.
                PadCoord.X = LP_Misc.Rounding.Round5(LSeg.Endpoint.X - LSeg.Startpoint.X)
                PadCoord.Y = LP_Misc.Rounding.Round5(LSeg.Endpoint.Y - LSeg.Startpoint.Y)
                l = Math.Sqrt((PadCoord.X ^ 2.0#) + (PadCoord.Y ^ 2.0#))
                If l > MinLen Then
                    RtnSuccess = False
                    indx = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(indx)
                    LandPatrn.Artworks(indx) = CreateLine(LayerNumber.SST, NewLine.Startpoint, "T", PadCoord, ThisDoc.Draft.SilkLn, "")
                End If
            Next k
        End If

        Return RtnSuccess

    End Function

  ''' <summary>
  ''' Returns True only when both line ends lie strictly inside the rectangle on both axes. A line
  ''' touching or crossing an edge returns False.
  ''' </summary>
  Public Function ChkLineInsideRect(ByRef rect As Structures.sRect, ByRef line As Structures.sLine) As Boolean

        Dim PltRect As Structures.sLine

        ' The rectangle's corners are built from centre and half sizes, rounded with Round5. For
        ' example, centre (1,0) and size 1 by 0.6 give X 0.5..1.5 and Y -0.3..0.3.
        PltRect.Startpoint.X = LP_Misc.Rounding.Round5(rect.Loc.X - rect.size.halfW)
        PltRect.Startpoint.Y = LP_Misc.Rounding.Round5(rect.Loc.Y - rect.size.halfH)
        PltRect.Endpoint.X = LP_Misc.Rounding.Round5(rect.Loc.X + rect.size.halfW)
        PltRect.Endpoint.Y = LP_Misc.Rounding.Round5(rect.Loc.Y + rect.size.halfH)
        'Convert Rectangle in line definition
        If line.Startpoint.X > PltRect.Startpoint.X And line.Endpoint.X < PltRect.Endpoint.X And _
        line.Startpoint.Y > PltRect.Startpoint.Y And line.Endpoint.Y < PltRect.Endpoint.Y Then
            Return True
        Else
            Return False
        End If

    End Function

End Module
