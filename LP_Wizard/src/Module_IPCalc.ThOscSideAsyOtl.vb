' Builds two drawings for a through-hole oscillator: a side view with its dimensions on the
' component layer, and a top-view assembly outline with optional pad shapes and dimensions on the
' ADT layer. Both subs read sizes from ThisDoc.Comp.Dimens and append to LandPatrn the same way:
' ask Artwork for an index, grow the array to it with ReDim Preserve, then fill that slot.
' AddTh_OscCompSide reads CornerPins and LandPatrn.Pins, so both must be filled before it runs.
' CreateTh_OSCAsyOtl writes the module-level AssyRef and, when pads go on the outline, reads
' LandPatrn.Dimens and LandPatrn.Pins.
Option Strict Off
Option Explicit On

Imports LPCore
Imports LPCore.Data.Structures
Imports LP_Misc

Partial Module Module_IPCalc
	
	'holds the radial location of the standard Corner Pins other than the 1st
	
	Private Sub AddTh_OscCompSide()
		
		' Draws the side view: a thin base rectangle, a body outline rounded at its two far
		' corners, leads for the bottom row and one for the top row, two half circles, a base
		' line, then the B, d and P dimensions. PinLoc serves as a moving cursor, so each block
		' sets its X and Y again before drawing.
		Dim iCount As Integer
		
		
		' CirCorn is reused three times: as the 2-unit body corner, as the lead-end arc in the
		' extender, and as the K.min half circles.
		Dim CirCorn As sCirc
		Dim LoopPin As Integer
		Dim LineCord As sLoc
		Dim PinLoc As sLoc
		
		Dim vx As Double 'This number is used for the OS resistor location transition
		
		Dim Xtemp As Double
		Dim Ytemp As Double
		
        Dim RectDim As sRect

        ' Each segment list is drawn closed from the PinLoc passed to CreatePoly, and each list's
        ' last segment comes back to X = 0.
        Dim ResPolySeg() As sPlySgmnt
		
		vx = 0.5 'X-size of the Square in Surface Mount Pad
		' The base rectangle is vx wide and as tall as the body, e.g. B.nom = 10 gives 0.5 by 10
		' with halfH = 5.
		RectDim.size.H = ThisDoc.Comp.Dimens.B.nom
		RectDim.size.W = vx
		RectDim.size.halfH = RectDim.size.H / 2
		RectDim.size.halfW = RectDim.size.W / 2
		
		' Centring at base line plus halfW puts the rectangle's left edge on X = h2.max + K.min.
		PinLoc.X = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.K.min + RectDim.size.halfW
		PinLoc.Y = 0
		
		'XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX
		'Through Hole Resistor
		iCount = Artwork.GetCompArtSize
		' ReDim Preserve up to iCount makes the slot exist before it is assigned; every append
		' below uses this pattern.
		ReDim Preserve LandPatrn.Comp(iCount)
		LandPatrn.Comp(iCount) = Artwork.CreateRect(LayerNumber.Comp, PinLoc, DimMod.Side, RectDim, 0, "", False)
		
		CirCorn.D = 2
		CirCorn.R = CalcHalf(CirCorn.D)
		' x2 is the outline's vertical extent and y2 its horizontal one, e.g. B.nom = 10 gives x2
		' = 9.
		Dim x2 As Double = ThisDoc.Comp.Dimens.B.nom - (2 * vx)
		Dim y2 As Double = ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min - vx
		
		ReDim ResPolySeg(4)
		
		' With B.nom = 10 the outline starts at Y = 4.5 and its height x2 = 9 takes it to -4.5, so
		' it is centred on the rectangle.
		PinLoc.Y = RectDim.size.halfH - vx
		
		' The outline starts at the rectangle's right edge.
		PinLoc.X = PinLoc.X + RectDim.size.halfW
		ResPolySeg(0).Type = Shape.Line.Name
		' The first edge stops one radius short so the 270/90 arc can turn the corner; the next
		' edge likewise stops R short of the bottom.
		ResPolySeg(0).Line.Endpoint.X = y2 - CirCorn.R
		ResPolySeg(0).Line.Endpoint.Y = 0
		
		ResPolySeg(1).Type = Shape.Circ.Name
		ResPolySeg(1).Circ.D = CirCorn.D
		ResPolySeg(1).Circ.StartAngle = 270
		ResPolySeg(1).Circ.Sweep = 90
		
		ResPolySeg(2).Type = Shape.Line.Name
		ResPolySeg(2).Line.Endpoint.X = y2
		ResPolySeg(2).Line.Endpoint.Y = -x2 + CirCorn.R
		
		ResPolySeg(3).Type = Shape.Circ.Name
		ResPolySeg(3).Circ.D = CirCorn.D
		ResPolySeg(3).Circ.StartAngle = 0
		ResPolySeg(3).Circ.Sweep = 90
		
		ResPolySeg(4).Type = Shape.Line.Name
		ResPolySeg(4).Line.Endpoint.X = 0
		ResPolySeg(4).Line.Endpoint.Y = -x2
		
		iCount = Artwork.GetCompArtSize
		ReDim Preserve LandPatrn.Comp(iCount)
		LandPatrn.Comp(iCount) = Artwork.CreatePoly(LayerNumber.Comp, PinLoc, DimMod.Side, ResPolySeg, 0, 0, True, "", False)
		
		'XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX
		'Through Hole Pins
		ReDim ResPolySeg(2)
		
		' Leads start on the base line X = h2.max + K.min.
		PinLoc.X = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.K.min
		
		'Bottom row
		PinLoc.Y = Rounding.Round5(CornerPins(0).Y + ThisDoc.Comp.Dimens.d2.half)
		
		ResPolySeg(0).Type = Shape.Line.Name
		' The run ends at X = d2.half, so the end half circle of diameter d2.nom reaches X = 0.
		ResPolySeg(0).Line.Endpoint.X = -ThisDoc.Comp.Dimens.h2.max - ThisDoc.Comp.Dimens.K.min + ThisDoc.Comp.Dimens.d2.half
		ResPolySeg(0).Line.Endpoint.Y = 0
		
		ResPolySeg(1).Type = Shape.Circ.Name
		ResPolySeg(1).Circ.D = ThisDoc.Comp.Dimens.d2.nom
		ResPolySeg(1).Circ.StartAngle = 270
		' The negative sweep turns the other way across the lead end, dropping Y by d2.nom, and
		' segment 2 runs back to the base line.
		ResPolySeg(1).Circ.Sweep = -180
		
		ResPolySeg(2).Type = Shape.Line.Name
		ResPolySeg(2).Line.Endpoint.X = 0
		ResPolySeg(2).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.d2.nom
		
		' Ytemp is the row one pitch below CornerPins(0); a hidden pin on that row gets the
		' extender below.
		Ytemp = Rounding.Round5(CornerPins(0).Y - ThisDoc.Comp.Dimens.Pitch)
		' Walks the bottom row, stepping PinLoc.Y down one pitch per pass whether or not anything
		' was drawn.
		For LoopPin = 1 To ThisDoc.Comp.Pins.B
			If LandPatrn.Pins(LoopPin).bShow Then
				iCount = Artwork.GetCompArtSize
				ReDim Preserve LandPatrn.Comp(iCount)
				LandPatrn.Comp(iCount) = Artwork.CreatePoly(LayerNumber.Comp, PinLoc, DimMod.Side, ResPolySeg, 0, 0, True, "", False)
			ElseIf LandPatrn.Pins(ThisDoc.Comp.Pins.SigPos + 1 - LoopPin).bShow Then 
				iCount = Artwork.GetCompArtSize
				ReDim Preserve LandPatrn.Comp(iCount)
				LandPatrn.Comp(iCount) = Artwork.CreatePoly(LayerNumber.Comp, PinLoc, DimMod.Side, ResPolySeg, 0, 0, True, "", False)
			ElseIf LandPatrn.Pins(LoopPin).Loc.Y = Ytemp Then 
				'Add extender
				Xtemp = PinLoc.Y
				' Draws the same lead outline at row Ytemp from two lines and an arc; Xtemp holds
				' the cursor Y so it can be restored after.
				PinLoc.Y = Rounding.Round5(Ytemp + ThisDoc.Comp.Dimens.d2.half)
				
                ' Both lines reuse the lead's horizontal run, spanning from the base line to X =
                ' d2.half.
                LineCord.X = ResPolySeg(0).Line.Endpoint.X
                LineCord.Y = ResPolySeg(0).Line.Endpoint.Y

                iCount = Artwork.GetCompArtSize
                ReDim Preserve LandPatrn.Comp(iCount)
                LandPatrn.Comp(iCount) = Artwork.CreateLine(LayerNumber.Comp, PinLoc, DimMod.Side, LineCord, 0, "H")
				
				' The arc is centred at (d2.half, Ytemp) and joins the two lines at Ytemp ±
				' d2.half.
				PinLoc.X = ThisDoc.Comp.Dimens.d2.half
				PinLoc.Y = Ytemp
				CirCorn.D = ThisDoc.Comp.Dimens.d2.nom
				CirCorn.StartAngle = 270
				CirCorn.Sweep = -180
				
				iCount = Artwork.GetCompArtSize
				ReDim Preserve LandPatrn.Comp(iCount)
				LandPatrn.Comp(iCount) = Artwork.CreateCircle(LayerNumber.Comp, PinLoc, DimMod.Side, CirCorn, 0, "", False)
				
				PinLoc.X = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.K.min
				' Here PinLoc.Y is still Ytemp, so this gives the lower line at Ytemp - d2.half.
				PinLoc.Y = PinLoc.Y - ThisDoc.Comp.Dimens.d2.half
				
				iCount = Artwork.GetCompArtSize
				ReDim Preserve LandPatrn.Comp(iCount)
                LandPatrn.Comp(iCount) = Artwork.CreateLine(LayerNumber.Comp, PinLoc, DimMod.Side, LineCord, 0, "H")
				
				' Restores the row cursor so the pitch step below continues from the loop's
				' position.
				PinLoc.Y = Xtemp
			End If
			PinLoc.Y = Rounding.Round5(PinLoc.Y - ThisDoc.Comp.Dimens.Pitch)
		Next LoopPin
		
		PinLoc.X = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.K.min
		
		'Top row
		PinLoc.Y = CornerPins(1).Y + ThisDoc.Comp.Dimens.d2.half
		' A single lead for the top row at CornerPins(1); unlike the bottom row, this Y is not
		' passed through Round5.
		iCount = Artwork.GetCompArtSize
		ReDim Preserve LandPatrn.Comp(iCount)
		LandPatrn.Comp(iCount) = Artwork.CreatePoly(LayerNumber.Comp, PinLoc, DimMod.Side, ResPolySeg, 0, 0, True, "", False)
		
		' Half circles of radius K.min, sweeping from 90 through 180 to 270, centred on the base
		' line.
		CirCorn.R = ThisDoc.Comp.Dimens.K.min
		CirCorn.D = 2 * CirCorn.R
		CirCorn.StartAngle = 90
		CirCorn.Sweep = 180
		
		' Centre sits d2.nom + R below CornerPins(0).Y; the next one is placed the same distance
		' above CornerPins(1).Y.
		PinLoc.Y = CornerPins(0).Y - ThisDoc.Comp.Dimens.d2.nom - CirCorn.R
		PinLoc.X = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.K.min
		iCount = Artwork.GetCompArtSize
		ReDim Preserve LandPatrn.Comp(iCount)
		LandPatrn.Comp(iCount) = Artwork.CreateCircle(LayerNumber.Comp, PinLoc, DimMod.Side, CirCorn, 0, "", False)
		
		PinLoc.Y = CornerPins(1).Y + ThisDoc.Comp.Dimens.d2.nom + CirCorn.R
		iCount = Artwork.GetCompArtSize
		ReDim Preserve LandPatrn.Comp(iCount)
		LandPatrn.Comp(iCount) = Artwork.CreateCircle(LayerNumber.Comp, PinLoc, DimMod.Side, CirCorn, 0, "", False)
		
		'XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX
		'Add Screen Printing
		PinLoc.Y = -ThisDoc.Comp.Dimens.B.half
		' A vertical line at X = h2.max spanning the body height from -B.half to +B.half.
		PinLoc.X = ThisDoc.Comp.Dimens.h2.max
		LineCord.X = 0
		LineCord.Y = ThisDoc.Comp.Dimens.B.nom
		iCount = Artwork.GetCompArtSize
		ReDim Preserve LandPatrn.Comp(iCount)
		LandPatrn.Comp(iCount) = Artwork.CreateLine(LayerNumber.Comp, PinLoc, DimMod.Side, LineCord, 0, "H")
		
		'----------------------------
		'Add Dimensions
		'----------------------------
		
		'Body Length & Height
		' Dim 'B'
		x2 = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.K.min + vx
		' B is measured vertically just right of the base rectangle, e.g. B.nom = 10 gives -5 to
		' 5.
		y2 = ThisDoc.Comp.Dimens.B.nom / 2
		iCount = Artwork.GetDimArtSize
		ReDim Preserve LandPatrn.DimPts(iCount)
		LandPatrn.DimPts(iCount).iLyr = LayerNumber.Comp
		LandPatrn.DimPts(iCount).View = DimMod.Side
		LandPatrn.DimPts(iCount).PtA.X = x2
		LandPatrn.DimPts(iCount).PtA.Y = -y2
		LandPatrn.DimPts(iCount).PtB.X = x2
		LandPatrn.DimPts(iCount).PtB.Y = y2
		LandPatrn.DimPts(iCount).Align = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.H1.max
		LandPatrn.DimPts(iCount).Offset = DimMod.Rt
		LandPatrn.DimPts(iCount).Extend = DimMod.UpLt
		LandPatrn.DimPts(iCount).Orient = DimMod.V
        LandPatrn.DimPts(iCount).Value = "B"

        'Dim '.d2'
        iCount = Artwork.GetDimArtSize
		ReDim Preserve LandPatrn.DimPts(iCount)
		LandPatrn.DimPts(iCount).iLyr = LayerNumber.Comp
		LandPatrn.DimPts(iCount).View = DimMod.Side
		LandPatrn.DimPts(iCount).PtA.X = ThisDoc.Comp.Dimens.d2.half
		' Side-view Y uses the negated pin Y; the span is one lead diameter centred on pin 1.
		LandPatrn.DimPts(iCount).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y - ThisDoc.Comp.Dimens.d2.half
		LandPatrn.DimPts(iCount).PtB.X = LandPatrn.DimPts(iCount).PtA.X
		LandPatrn.DimPts(iCount).PtB.Y = LandPatrn.DimPts(iCount).PtA.Y + ThisDoc.Comp.Dimens.d2.nom
		LandPatrn.DimPts(iCount).Align = 0
		LandPatrn.DimPts(iCount).Offset = DimMod.Lt
		LandPatrn.DimPts(iCount).Extend = DimMod.UpLt
		LandPatrn.DimPts(iCount).ForceOut = True
		LandPatrn.DimPts(iCount).Orient = DimMod.V
		LandPatrn.DimPts(iCount).Value = "d"

        'Dim P
        x2 = 0
		iCount = Artwork.GetDimArtSize
		ReDim Preserve LandPatrn.DimPts(iCount)
		LandPatrn.DimPts(iCount).iLyr = LayerNumber.Comp
		LandPatrn.DimPts(iCount).View = DimMod.Side
		LandPatrn.DimPts(iCount).PtA.X = x2
		' P spans the negated Y of pins 1 and 2 on X = 0.
		LandPatrn.DimPts(iCount).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y
		LandPatrn.DimPts(iCount).PtB.X = x2
		LandPatrn.DimPts(iCount).PtB.Y = -ThisDoc.Comp.Pins.Pin(2).Loc.Y
		LandPatrn.DimPts(iCount).Align = x2
		LandPatrn.DimPts(iCount).Offset = DimMod.Lt + DimMod.Lt
		LandPatrn.DimPts(iCount).Extend = DimMod.DnLt
		LandPatrn.DimPts(iCount).ForceOut = True
		LandPatrn.DimPts(iCount).Orient = DimMod.V
		LandPatrn.DimPts(iCount).Value = "P"
	End Sub
	
	''' <summary>
	''' Sets AssyRef to the body A by B size chosen by AssyMap, rounded to AssyRnd. When AsyLn &gt;
	''' 0 it draws a rounded outline on ADT, optionally draws each shown pad on it, and adds the A
	''' and B dimensions labelled with the chosen size word.
	''' </summary>
	Private Sub CreateTh_OSCAsyOtl()
		'If an Oscillator assembly outline is requred, then create it
        Dim AsyCirc As sCirc
        Dim AsyRect As sRect
		Dim iCount As Integer
		Dim LoopPin As Integer
		
		Dim TextWord As String 'Holds which assembly dimension the user selected
		Dim PinType As Integer
		
        Dim PolySeg() As sPlySgmnt
		
		'Temporary location holder
		Dim PinLoc As sLoc
		
		' Max and Min pick those limits; any other AssyMap value falls back to nominal.
		Select Case ThisDoc.Draft.AssyMap
			Case AsyMapTo.Max
				AssyRef.size.W = ThisDoc.Comp.Dimens.A.max
				AssyRef.size.H = ThisDoc.Comp.Dimens.B.max
				TextWord = My.Resources.String_max
				
			Case AsyMapTo.Min
				AssyRef.size.W = ThisDoc.Comp.Dimens.A.min
				AssyRef.size.H = ThisDoc.Comp.Dimens.B.min
				TextWord = My.Resources.String_min
				
			Case Else
				AssyRef.size.W = ThisDoc.Comp.Dimens.A.nom
				AssyRef.size.H = ThisDoc.Comp.Dimens.B.nom
				TextWord = My.Resources.String_nom
				
		End Select
		
		'Round off for draft
		AssyRef.size.W = Rounding.RoundOff(AssyRef.size.W, ThisDoc.Draft.AssyRnd)
		' AssyRef is module-level state, so other code sees these rounded sizes whether or not an
		' outline is drawn.
		AssyRef.size.H = Rounding.RoundOff(AssyRef.size.H, ThisDoc.Draft.AssyRnd)
		
		'FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF
		'Draw assembly outline
		If ThisDoc.Draft.AsyLn > 0 Then
			
			' AsyLn is both the switch and the stroke width for everything in this block.
			AsyRect.size.W = AssyRef.size.W
			AsyRect.size.H = AssyRef.size.H
			AsyRect.size.halfW = CalcHalf(AsyRect.size.W)
			AsyRect.size.halfH = CalcHalf(AsyRect.size.H)
			
			' Corners use diameter 2.54, so R = 1.27.
			AsyCirc.D = 2.54
			AsyCirc.R = CalcHalf(AsyCirc.D)
			
			' The outline starts at its top-left corner.
			PinLoc.X = -AsyRect.size.halfW
			PinLoc.Y = AsyRect.size.halfH
			
			' Seven segments give three rounded corners and a square top-left; e.g. W = 20 makes
			' the first edge 20 - 1.27 before Round5.
			ReDim PolySeg(6)
			PolySeg(0).Type = Shape.Line.Name
			PolySeg(0).Line.Endpoint.X = Rounding.Round5(AsyRect.size.W - AsyCirc.R)
			PolySeg(0).Line.Endpoint.Y = 0
			
			PolySeg(1).Type = Shape.Circ.Name
			PolySeg(1).Circ.D = AsyCirc.D
			PolySeg(1).Circ.StartAngle = 270
			PolySeg(1).Circ.Sweep = 90
			
			PolySeg(2).Type = Shape.Line.Name
			PolySeg(2).Line.Endpoint.X = AsyRect.size.W
			PolySeg(2).Line.Endpoint.Y = -Rounding.Round5(AsyRect.size.H - AsyCirc.R)
			
			PolySeg(3).Type = Shape.Circ.Name
			PolySeg(3).Circ.D = AsyCirc.D
			PolySeg(3).Circ.StartAngle = 0
			PolySeg(3).Circ.Sweep = 90
			
			PolySeg(4).Type = Shape.Line.Name
			PolySeg(4).Line.Endpoint.X = AsyCirc.R
			PolySeg(4).Line.Endpoint.Y = -AsyRect.size.H
			
			PolySeg(5).Type = Shape.Circ.Name
			PolySeg(5).Circ.D = AsyCirc.D
			PolySeg(5).Circ.StartAngle = 90
			PolySeg(5).Circ.Sweep = 90
			
			' The last segment ends at offset (0, 0), back at the start corner.
			PolySeg(6).Type = Shape.Line.Name
			PolySeg(6).Line.Endpoint.X = 0
			PolySeg(6).Line.Endpoint.Y = 0
			
			iCount = Artwork.GetArtworkSize
			ReDim Preserve LandPatrn.Artworks(iCount)
			LandPatrn.Artworks(iCount) = Artwork.CreatePoly(LayerNumber.ADT, PinLoc, DimMod.Top, PolySeg, ThisDoc.Draft.AsyLn,  _
			 0, True, "", False)
			
			'FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF
			'Draw pin 1 of land pattern next to the assembly outline
			
			If ThisDoc.Proc.Setting.LandsOnAssembly = LndOnAsy.outline Then
				' Pad size comes from the land pattern with axes swapped (width from Y1, height
				' from X1), each shrunk by one line width; round pads take that width as diameter.
				AsyRect.size.W = LandPatrn.Dimens.Y1 - ThisDoc.Draft.AsyLn
				AsyRect.size.H = LandPatrn.Dimens.X1 - ThisDoc.Draft.AsyLn
				AsyCirc.D = AsyRect.size.W
				' Covers every land-pattern pin; pin 1 uses Pin1Shape, the rest PadShape, and any
				' shape other than Rect becomes a circle.
				For LoopPin = 1 To UBound(LandPatrn.Pins)
					If LandPatrn.Pins(LoopPin).bShow Then
						PinLoc.X = LandPatrn.Pins(LoopPin).Loc.X
						PinLoc.Y = LandPatrn.Pins(LoopPin).Loc.Y
						If LoopPin = 1 Then
							PinType = ThisDoc.Proc.Setting.Pin1Shape
						Else
							PinType = ThisDoc.Proc.Setting.PadShape
						End If
						
						iCount = Artwork.GetArtworkSize
						ReDim Preserve LandPatrn.Artworks(iCount)
						If PinType = PadShape.Rect Then
							LandPatrn.Artworks(iCount) = Artwork.CreateRect(LayerNumber.ADT, PinLoc, DimMod.Top, AsyRect,  _
							 ThisDoc.Draft.AsyLn,  _
							 "", False)
						Else
							LandPatrn.Artworks(iCount) = Artwork.CreateCircle(LayerNumber.ADT, PinLoc, DimMod.Top, AsyCirc,  _
							 ThisDoc.Draft.AsyLn,  _
							 "", False)
						End If
					End If
				Next LoopPin
			End If
			
			'BBBBBBBBBBBBBBBBBBBBBBBBB
			'Add Dimensions
			
			'Assy 'A'
			iCount = Artwork.GetDimArtSize
			' These dimensions read halfW, halfH and R, which the pad block leaves at the
			' outline's values and 1.27.
			ReDim Preserve LandPatrn.DimPts(iCount)
			LandPatrn.DimPts(iCount).iLyr = LayerNumber.ADT
			LandPatrn.DimPts(iCount).View = "T"
			LandPatrn.DimPts(iCount).PtA.X = -AsyRect.size.halfW
			LandPatrn.DimPts(iCount).PtA.Y = -AsyRect.size.halfH
            LandPatrn.DimPts(iCount).PtB.X = -LandPatrn.DimPts(iCount).PtA.X
			' PtB is raised by one corner radius above PtA.
			LandPatrn.DimPts(iCount).PtB.Y = LandPatrn.DimPts(iCount).PtA.Y + AsyCirc.R
            ' Places the A dimension below the outline at half of V2 plus the line width.
            LandPatrn.DimPts(iCount).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.AsyLn) / 2)
			LandPatrn.DimPts(iCount).Offset = DimMod.Up
			LandPatrn.DimPts(iCount).Extend = DimMod.Lt
            LandPatrn.DimPts(iCount).Orient = DimMod.H

            ' The label carries the size word (max, min or nom) picked by AssyMap.
            LandPatrn.DimPts(iCount).Value = "A" & TextWord
			
			'Assy 'B'
			iCount = Artwork.GetDimArtSize
			ReDim Preserve LandPatrn.DimPts(iCount)
			LandPatrn.DimPts(iCount).iLyr = LayerNumber.ADT
            LandPatrn.DimPts(iCount).View = "T"
            ' B is measured one corner radius inside the right edge, from -halfH to +halfH.
            LandPatrn.DimPts(iCount).PtA.X = AsyRect.size.halfW - AsyCirc.R
            LandPatrn.DimPts(iCount).PtA.Y = -AsyRect.size.halfH
            LandPatrn.DimPts(iCount).PtB.X = LandPatrn.DimPts(iCount).PtA.X
            LandPatrn.DimPts(iCount).PtB.Y = -LandPatrn.DimPts(iCount).PtA.Y
            ' Places the B dimension at half of V1 plus the line width.
            LandPatrn.DimPts(iCount).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.AsyLn) / 2
			LandPatrn.DimPts(iCount).Offset = DimMod.Up
			LandPatrn.DimPts(iCount).Extend = DimMod.DnRt
            LandPatrn.DimPts(iCount).Orient = DimMod.V

            LandPatrn.DimPts(iCount).Value = "B" & TextWord
			
		End If
		
	End Sub
End Module
