' Builds the assembly-layer and silkscreen-layer graphics for a header footprint: body rectangles,
' lead lines for right-angle parts, dimension callouts, optional land outlines, a pin-1 dot and
' the reference designator text. Each routine adds an item by asking Artwork for the next index,
' growing LandPatrn.Artworks or LandPatrn.DimPts to that index with ReDim Preserve, then filling
' that slot. Body size is the component's A dimension paired with B for vertical mounts or T1
' otherwise, taken as max, min or nominal per the draft mapping. CreateHdrSilkOtl stores R1, R2
' and their halves in LandPatrn.Dimens, and AddHdrSilkText reads R2 for vertical mounts, so the
' outline must be computed before the text.
Imports LPCore
Imports LPCore.Data.Structures
Imports LP_Misc

Partial Module ModuleHdrCalc

#Region "Module Variables:"

#End Region ' Module Variables

#Region "Header Calculations:"

	''' <summary>
	''' Creates the assembly outline
	''' </summary>
	''' <remarks></remarks>
	Private Sub CreateHdrAsyOtl()

		' Draws the assembly body at the rounded reference size, and adds its two dimension
		' callouts and, if enabled, the land outlines; AssyRef is sized even when nothing is
		' drawn.
		Dim Pin As sLoc
		Dim c As Integer
		Dim hole As sCirc
		Dim loc As sLoc
		Dim p As Integer
		Dim size As sRect
		Dim label As String

		'set up library reference
		Select Case ThisDoc.Draft.AssyMap
			' The label always names the dimension actually used.
			Case AsyMapTo.Max
				AssyRef.size.W = ThisDoc.Comp.Dimens.A.max
				If ThisDoc.Comp.Misc.MountStyle = MountStyle.Vert Then
					AssyRef.size.H = ThisDoc.Comp.Dimens.B.max
				Else
					AssyRef.size.H = ThisDoc.Comp.Dimens.T1.max
				End If
				label = My.Resources.String_max
			Case AsyMapTo.Min
				AssyRef.size.W = ThisDoc.Comp.Dimens.A.min
				If ThisDoc.Comp.Misc.MountStyle = MountStyle.Vert Then
					AssyRef.size.H = ThisDoc.Comp.Dimens.B.min
				Else
					AssyRef.size.H = ThisDoc.Comp.Dimens.T1.min
				End If
				label = My.Resources.String_min
			Case Else
				AssyRef.size.W = ThisDoc.Comp.Dimens.A.nom
				If ThisDoc.Comp.Misc.MountStyle = MountStyle.Vert Then
					AssyRef.size.H = ThisDoc.Comp.Dimens.B.nom
				Else
					AssyRef.size.H = ThisDoc.Comp.Dimens.T1.nom
				End If
				label = My.Resources.String_nom
		End Select
		'halt at assembly reference rounding
		AssyRef.size.W = Rounding.RoundOff(AssyRef.size.W, ThisDoc.Draft.AssyRnd)
		AssyRef.size.H = Rounding.RoundOff(AssyRef.size.H, ThisDoc.Draft.AssyRnd)

		' A zero or negative assembly line width skips all drawing, leaving only the rounded
		' AssyRef size.
		If ThisDoc.Draft.AsyLn > 0.0R Then

			'set the package reference layer
			loc.X = BodyOffset.X
			loc.Y = BodyOffset.Y
			'set up full body image
			size.size.W = AssyRef.size.W
			size.size.H = AssyRef.size.H
			'calculate half sizes
			size.size.halfW = size.size.W / 2.0R
			size.size.halfH = size.size.H / 2.0R
			'draw body outline
			c = Artwork.GetArtworkSize()
			' GetArtworkSize gives the index of the new item, so growing the upper bound to c
			' creates exactly that slot while keeping earlier artwork.
			ReDim Preserve LandPatrn.Artworks(0 To c)
			LandPatrn.Artworks(c) = Artwork.CreateRect(LayerNumber.ADT, loc,
				DimMod.Top, size, ThisDoc.Draft.AsyLn, "", False)

			'move to 1st pin position
			If ThisDoc.Comp.Misc.MountStyle = MountStyle.RtAngle Then
				' Right-angle leads start at the left-most column, halfC1 left of the body centre,
				' on the body's lower edge; with 4 columns, PitchCol 2.54 and halfC1 3.81 they sit
				' at X offsets -3.81, -1.27, 1.27 and 3.81.
				loc.X = loc.X - LandPatrn.Dimens.halfC1
				loc.Y = loc.Y - size.size.halfH
				'draw leads
				Pin.X = 0.0R
				' Pin stays fixed while loc moves, so every lead gets the same vertical span of
				' H1.max.
				Pin.Y = -ThisDoc.Comp.Dimens.H1.max
				For p = 1 To ThisDoc.Comp.Pins.Col
					c = Artwork.GetArtworkSize()
					ReDim Preserve LandPatrn.Artworks(0 To c)
					LandPatrn.Artworks(c) = Artwork.CreateLine(LayerNumber.ADT, loc,
						DimMod.Top, Pin, ThisDoc.Draft.AsyLn, "")
					loc.X = loc.X + ThisDoc.Comp.Dimens.PitchCol
				Next p
			End If
			'place the body dimension 'A'
			loc.X = BodyOffset.X
			loc.Y = BodyOffset.Y
			c = Artwork.GetDimArtSize()
			ReDim Preserve LandPatrn.DimPts(0 To c)
			LandPatrn.DimPts(c).iLyr = LayerNumber.ADT
			LandPatrn.DimPts(c).View = DimMod.Top
			' Dimension points negate loc.Y, so they use the opposite Y sense to the artwork
			' locations; this horizontal callout runs along the top edge from left to right.
			LandPatrn.DimPts(c).PtA.X = loc.X - size.size.halfW
			LandPatrn.DimPts(c).PtA.Y = -loc.Y + size.size.halfH
			LandPatrn.DimPts(c).PtB.X = loc.X + size.size.halfW
			LandPatrn.DimPts(c).PtB.Y = LandPatrn.DimPts(c).PtA.Y
			LandPatrn.DimPts(c).Align = -LandPatrn.OriginOffset.Y +
				(LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
			LandPatrn.DimPts(c).Offset = DimMod.Dn
			LandPatrn.DimPts(c).Extend = DimMod.Lt
			LandPatrn.DimPts(c).Orient = DimMod.H
			LandPatrn.DimPts(c).Value = "A" & label
			' Second callout runs up the right edge from bottom to top, labelled B for vertical
			' mounts and T otherwise, followed by the same max/min/nom label.
			c = Artwork.GetDimArtSize()
			ReDim Preserve LandPatrn.DimPts(0 To c)
			LandPatrn.DimPts(c).iLyr = LayerNumber.ADT
			LandPatrn.DimPts(c).View = DimMod.Top
			LandPatrn.DimPts(c).PtA.X = loc.X + size.size.halfW
			LandPatrn.DimPts(c).PtA.Y = -loc.Y - size.size.halfH
			LandPatrn.DimPts(c).PtB.X = LandPatrn.DimPts(c).PtA.X
			LandPatrn.DimPts(c).PtB.Y = -loc.Y + size.size.halfH
			LandPatrn.DimPts(c).Align = LandPatrn.OriginOffset.X +
				(LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
			LandPatrn.DimPts(c).Offset = DimMod.Up
			LandPatrn.DimPts(c).Extend = DimMod.DnRt
			LandPatrn.DimPts(c).Orient = DimMod.V
			If ThisDoc.Comp.Misc.MountStyle = MountStyle.Vert Then
				LandPatrn.DimPts(c).Value = "B"
			Else
				LandPatrn.DimPts(c).Value = "T"
			End If
			LandPatrn.DimPts(c).Value &= label

			' Setting 2 outlines each shown land on the assembly layer, as a square of side X1 or
			' a circle of diameter X1; pin 1 follows Pin1Shape and the rest follow PadShape, and
			' the loop starts at index 1.
			If ThisDoc.Proc.Setting.LandsOnAssembly = 2 Then
				size.size.H = LandPatrn.Dimens.X1
				size.size.W = LandPatrn.Dimens.X1
				hole.D = LandPatrn.Dimens.X1
				For p = 1 To UBound(LandPatrn.Pins)
					If LandPatrn.Pins(p).bShow = True Then
						'get the pin location
						loc.X = LandPatrn.Pins(p).Loc.X
						loc.Y = LandPatrn.Pins(p).Loc.Y
						c = Artwork.GetArtworkSize()
						ReDim Preserve LandPatrn.Artworks(0 To c)
						'determine the pad shape
						If p = 1 Then
							If ThisDoc.Proc.Setting.Pin1Shape = PadShape.Round Then
								LandPatrn.Artworks(c) = Artwork.CreateCircle(LayerNumber.ADT, loc,
									DimMod.Top, hole, ThisDoc.Draft.AsyLn, "", False)
							Else
								LandPatrn.Artworks(c) = Artwork.CreateRect(LayerNumber.ADT, loc,
									DimMod.Top, size, ThisDoc.Draft.AsyLn, "", False)
							End If
						ElseIf p > 1 Then
							If ThisDoc.Proc.Setting.PadShape = PadShape.Round Then
								LandPatrn.Artworks(c) = Artwork.CreateCircle(LayerNumber.ADT, loc,
									DimMod.Top, hole, ThisDoc.Draft.AsyLn, "", False)
							Else
								LandPatrn.Artworks(c) = Artwork.CreateRect(LayerNumber.ADT, loc,
									DimMod.Top, size, ThisDoc.Draft.AsyLn, "", False)
							End If
						End If
					End If 'LandPatrn.Pins(p).bShow
				Next p 'p
			End If 'LandsOnAssembly = 2

		End If 'AsyLn > 0.0

	End Sub

	''' <summary>
	''' Creates header silkscreen outline
	''' </summary>
	''' <remarks></remarks>
	Private Sub CreateHdrSilkOtl()

		' Sizes the silkscreen outline into R1 and R2, then draws it with leads, callouts and a
		' pin-1 dot when the silk line width is positive.
		Dim Pin2Pad As sLoc
		Dim hole As sCirc
		Dim pad2Pad As Double
		Dim c As Integer
		Dim loc As sLoc
		Dim p As Integer
		Dim max As Double
		Dim margin As Double
		Dim size As sRect

		'move to the 1st pin position
		loc.X = BodyOffset.X
		loc.Y = BodyOffset.Y

		'silkscreen artwork
		Dim SilkUnmt As Double = 2.0R * ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn
		If ThisDoc.Comp.Misc.MountStyle = MountStyle.Vert Then
			Select Case ThisDoc.Draft.SilkMap
				Case AsyMapTo.Max
					SilkRef.size.W = ThisDoc.Comp.Dimens.A.max
					SilkRef.size.H = ThisDoc.Comp.Dimens.B.max
				Case AsyMapTo.Min
					SilkRef.size.W = ThisDoc.Comp.Dimens.A.min
					SilkRef.size.H = ThisDoc.Comp.Dimens.B.min
				Case Else
					SilkRef.size.W = ThisDoc.Comp.Dimens.A.nom
					SilkRef.size.H = ThisDoc.Comp.Dimens.B.nom
			End Select
			'calculate half sizes
			SilkRef.size.halfW = Calculations.CalcHalf(SilkRef.size.W)
			SilkRef.size.halfH = Calculations.CalcHalf(SilkRef.size.H)
			'calculate SMD silkscreen
			max = Rounding.RoundOff(SilkRef.size.W, ThisDoc.Draft.SilkRnd)
			margin = LandPatrn.Dimens.Z1max + SilkUnmt
			' The outline is the larger of the rounded body and the pad extent plus clearance, the
			' latter rounded up so it keeps its clearance; Z1max 10.5 gives 11.02 before rounding,
			' which wins over a body of 10.2.
			If margin > max Then LandPatrn.Dimens.R1 = Rounding.RoundUp(margin, ThisDoc.Draft.SilkRnd) Else LandPatrn.Dimens.R1 = max
			max = Rounding.RoundOff(SilkRef.size.H, ThisDoc.Draft.SilkRnd)
			margin = LandPatrn.Dimens.Z2max + SilkUnmt
			If margin > max Then LandPatrn.Dimens.R2 = Rounding.RoundUp(margin, ThisDoc.Draft.SilkRnd) Else LandPatrn.Dimens.R2 = max
		Else
			Select Case ThisDoc.Draft.SilkMap
				Case AsyMapTo.Max
					SilkRef.size.W = ThisDoc.Comp.Dimens.A.max
					SilkRef.size.H = ThisDoc.Comp.Dimens.T1.max
				Case AsyMapTo.Min
					SilkRef.size.W = ThisDoc.Comp.Dimens.A.min
					SilkRef.size.H = ThisDoc.Comp.Dimens.T1.min
				Case Else
					SilkRef.size.W = ThisDoc.Comp.Dimens.A.nom
					SilkRef.size.H = ThisDoc.Comp.Dimens.T1.nom
			End Select
			'calculate half sizes
			SilkRef.size.halfW = Calculations.CalcHalf(SilkRef.size.W)
			SilkRef.size.halfH = Calculations.CalcHalf(SilkRef.size.H)
			'calculate UMT silkscreen
			LandPatrn.Dimens.R1 = Rounding.RoundOff(SilkRef.size.W, ThisDoc.Draft.SilkRnd)
			LandPatrn.Dimens.R2 = Rounding.RoundOff(SilkRef.size.H, ThisDoc.Draft.SilkRnd)
		End If
		'calculate half sizes for land pattern reference
		LandPatrn.Dimens.halfR1 = Calculations.CalcHalf(LandPatrn.Dimens.R1)
		LandPatrn.Dimens.halfR2 = Calculations.CalcHalf(LandPatrn.Dimens.R2)

		If ThisDoc.Draft.SilkLn > 0.0R Then

			'set up body outline reference
			size.size.W = LandPatrn.Dimens.R1
			size.size.H = LandPatrn.Dimens.R2

			'draw silkscreen outline
			c = Artwork.GetArtworkSize()
			ReDim Preserve LandPatrn.Artworks(0 To c)
			LandPatrn.Artworks(c) = Artwork.CreateRect(LayerNumber.SST, loc,
				DimMod.Top, size, ThisDoc.Draft.SilkLn, "", False)

			'move to 1st pin position
			If ThisDoc.Comp.Misc.MountStyle = MountStyle.RtAngle Then
				' Leads start on the lower edge of the silk outline, which can differ from the
				' assembly body edge because R2 may be larger.
				loc.X = loc.X - LandPatrn.Dimens.halfC1
				loc.Y = loc.Y - LandPatrn.Dimens.halfR2
				'draw leads
				Pin2Pad.X = 0.0R
				' Each lead is shortened by the margin between R2 and the nominal body on one
				' side: H1.max 3, R2 2.6 and T1.nom 2.5 give a Y of -2.95.
				Pin2Pad.Y = -(ThisDoc.Comp.Dimens.H1.max -
					(LandPatrn.Dimens.R2 - ThisDoc.Comp.Dimens.T1.nom) / 2)
				For p = 1 To ThisDoc.Comp.Pins.Col
					c = Artwork.GetArtworkSize()
					ReDim Preserve LandPatrn.Artworks(0 To c)
					LandPatrn.Artworks(c) = Artwork.CreateLine(LayerNumber.SST, loc,
						DimMod.Top, Pin2Pad, ThisDoc.Draft.SilkLn, "")
					loc.X = loc.X + ThisDoc.Comp.Dimens.PitchCol
				Next p
			End If
			'place the body dimension "R"
			loc.X = BodyOffset.X
			loc.Y = BodyOffset.Y
			c = Artwork.GetDimArtSize()
			ReDim Preserve LandPatrn.DimPts(0 To c)
			LandPatrn.DimPts(c).iLyr = LayerNumber.SST
			LandPatrn.DimPts(c).View = DimMod.Top
			LandPatrn.DimPts(c).PtA.X = loc.X - LandPatrn.Dimens.halfR1
			LandPatrn.DimPts(c).PtA.Y = -loc.Y + LandPatrn.Dimens.halfR2
			LandPatrn.DimPts(c).PtB.X = loc.X + LandPatrn.Dimens.halfR1
			LandPatrn.DimPts(c).PtB.Y = LandPatrn.DimPts(c).PtA.Y
			LandPatrn.DimPts(c).Align = -LandPatrn.OriginOffset.Y +
				(LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
			LandPatrn.DimPts(c).Offset = DimMod.Dn
			LandPatrn.DimPts(c).Extend = DimMod.Lt
			LandPatrn.DimPts(c).Orient = DimMod.H
			LandPatrn.DimPts(c).Value = "R1"
			c = Artwork.GetDimArtSize()
			ReDim Preserve LandPatrn.DimPts(0 To c)
			LandPatrn.DimPts(c).iLyr = LayerNumber.SST
			LandPatrn.DimPts(c).View = DimMod.Top
			LandPatrn.DimPts(c).PtA.X = loc.X + LandPatrn.Dimens.halfR1
			LandPatrn.DimPts(c).PtA.Y = -loc.Y - LandPatrn.Dimens.halfR2
			LandPatrn.DimPts(c).PtB.X = LandPatrn.DimPts(c).PtA.X
			LandPatrn.DimPts(c).PtB.Y = -loc.Y + LandPatrn.Dimens.halfR2
			LandPatrn.DimPts(c).Align = LandPatrn.OriginOffset.X +
				(LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
			LandPatrn.DimPts(c).Offset = DimMod.Up
			LandPatrn.DimPts(c).Extend = DimMod.DnRt
			LandPatrn.DimPts(c).Orient = DimMod.V
			LandPatrn.DimPts(c).Value = "R2"

			' The pin-1 dot is added only when SigPos exceeds 1; its diameter is twice pad2Pad and
			' it is drawn with a line width equal to that diameter.
			If ThisDoc.Comp.Pins.SigPos > 1 Then
				If ThisDoc.Unit >= iUnit.Inches Then
					pad2Pad = 0.127
				Else
					pad2Pad = 0.125
				End If
				hole.D = 2 * pad2Pad
				'distance from pad 1 to the silkscreen
				loc.Y = LandPatrn.Pins(1).Loc.Y
				' The dot is placed outside the right edge of the outline by pad2Pad, clearance
				' and line width, e.g. 0.125 + 0.2 + 0.12 + halfR1 before Round5, level with pin
				' 1.
				loc.X = Rounding.Round5(pad2Pad + ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn + LandPatrn.Dimens.halfR1)
				' A negative origin offset shifts the dot; a positive one mirrors it to the left
				' before shifting; with no offset it is mirrored only when pin 1 lies left of
				' centre.
				If LandPatrn.OriginOffset.X < 0.0R Then
					loc.X = loc.X + LandPatrn.OriginOffset.X
				ElseIf LandPatrn.OriginOffset.X > 0.0R Then
					loc.X = -loc.X + LandPatrn.OriginOffset.X
				ElseIf LandPatrn.Pins(1).Loc.X < 0.0R Then
					loc.X = -loc.X
				End If
				c = Artwork.GetArtworkSize()
				ReDim Preserve LandPatrn.Artworks(0 To c)
				LandPatrn.Artworks(c) = Artwork.CreateCircle(LayerNumber.SST, loc,
					DimMod.Top, hole, hole.D, "", False)

			End If 'Comp.Pins.SigPos > 1

		End If 'SilkLn > 0.0

	End Sub

	''' <summary>
	''' create silkscreen text
	''' </summary>
	''' <remarks></remarks>
	Private Sub AddHdrSilkText()

		' Places the reference designator text above the footprint; position and stroke width are
		' computed even when the text height is zero and nothing is drawn.
		Dim s As Double
		Dim loc As sLoc
		Dim i As Integer

		'text height
		s = ThisDoc.Draft.SilkTxt.Ratio * ThisDoc.Draft.SilkTxt.H / 100.0R
		' Stroke width is Ratio percent of the text height: Ratio 10 with H 1.2 gives 0.12 before
		' Round5.
		s = Rounding.Round5(s)

		'get the x offset
		loc.X = 0.0R

		'get the y offset
		If ThisDoc.Comp.Misc.MountStyle = MountStyle.Vert Then
			' For vertical mounts the text centre sits half a text height plus Silk2Pad above the
			' silk outline's top edge, using R2 from CreateHdrSilkOtl.
			loc.Y = LandPatrn.OriginOffset.Y + LandPatrn.Dimens.R2 / 2.0R + ThisDoc.Draft.SilkTxt.H / 2.0R + ThisDoc.Rule.Silk2Pad
		Else
			' Other mounts measure from half of V2 less the fabrication-level CYX value instead of
			' the silk outline.
			loc.Y = LandPatrn.OriginOffset.Y + LandPatrn.Dimens.V2 / 2.0R - ThisDoc.Proc.FabLvl.CYX + ThisDoc.Draft.SilkTxt.H / 2.0R + ThisDoc.Rule.Silk2Pad
		End If
		loc.Y = Rounding.Round5(loc.Y)

		'ref designator
		If ThisDoc.Draft.SilkTxt.H > 0.0R Then
			i = Artwork.GetArtworkSize()
			ReDim Preserve LandPatrn.Artworks(0 To i)
			LandPatrn.Artworks(i) = Artwork.CreateText(LayerNumber.SST, loc, "T",
				ThisDoc.Draft.SilkTxt.H, s, 0, strRefDes)
		End If

	End Sub

#End Region ' Header Calculations

#Region "Structures:"


#End Region ' Structures

End Module
