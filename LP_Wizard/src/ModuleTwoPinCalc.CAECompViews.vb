' Builds the component outline artwork for a two-terminal part in three views (top, front and
' side) from the nominal dimensions A, B, L1, W1 and T1 and the maximum H1 in ThisDoc.Comp.Dimens.
' Each shape is added the same way: take the index from GetCompArtSize, grow LandPatrn.Comp with
' ReDim Preserve, then store the result of CreatePoly, CreateCircle or CreateRect there. Dimension
' records follow the same pattern with GetDimArtSize and LandPatrn.DimPts. The three subs share no
' state except LandPatrn, and each reuses its own locals across shapes, so the order of
' assignments inside a sub matters.
Option Strict Off
Option Explicit On

Imports LPCore.Data.Structures

Partial Module ModuleTwoPinCalc
	
	''' <summary>
	''' Top view. With D = A/2 and E = A/4, the first polygon starts at (-D, E). For example, A = 4
	''' gives start (-2, 1) and endpoints (1, 1), (4, 1), (4, -3), (1, -3), (0, -2).
	''' </summary>
	Private Sub AddCAECompTop()
		Dim iSize As Integer
		Dim CircExt As sCirc
		Dim ln As Integer
		Dim PtCntr As sLoc
		Dim Size As sRect
		Dim Poly(4) As sPlySgmnt 'clockwise
		Dim D As Double, E As Double
		
		D = ThisDoc.Comp.Dimens.A.nom / 2
		E = D / 2
		PtCntr.X = -D
		PtCntr.Y = E
		
		For ln = 0 To UBound(Poly)
			Poly(ln).Type = Shape.Line.Name
		Next 
		Poly(0).Line.Endpoint.X = E
		Poly(0).Line.Endpoint.Y = E
		Poly(1).Line.Endpoint.X = ThisDoc.Comp.Dimens.A.nom
		Poly(1).Line.Endpoint.Y = E
		Poly(2).Line.Endpoint.X = Poly(1).Line.Endpoint.X
		Poly(2).Line.Endpoint.Y = -D - E
		Poly(3).Line.Endpoint.X = E
		Poly(3).Line.Endpoint.Y = Poly(2).Line.Endpoint.Y
		Poly(4).Line.Endpoint.X = 0
		Poly(4).Line.Endpoint.Y = -D
		
		iSize = GetCompArtSize
		ReDim Preserve LandPatrn.Comp(iSize)
		LandPatrn.Comp(iSize) = CreatePoly(LayerNumber.Comp, PtCntr, DimMod.Top, Poly, 0, 0, True, "", False)
		'Add the Artwork
		PtCntr.X = 0
		PtCntr.Y = 0
		CircExt.D = ThisDoc.Comp.Dimens.A.nom
		' The circle diameter is cut by 0.4 only when A exceeds 0.8, which keeps the diameter
		' positive for small parts. A = 2 gives 1.6; A = 0.8 stays 0.8.
		If ThisDoc.Comp.Dimens.A.nom > 0.8 Then
			CircExt.D = CircExt.D - 0.4
		End If
		iSize = GetCompArtSize
		ReDim Preserve LandPatrn.Comp(iSize)
		LandPatrn.Comp(iSize) = CreateCircle(LayerNumber.Comp, PtCntr, DimMod.Top, CircExt, 0, "", False)
		
		'Center Pad
		Size.Size.W = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.A.nom) / 2
		Size.Size.H = ThisDoc.Comp.Dimens.W1.nom
		' Each pad is (L1 - A)/2 wide and centred at ±(A/2 + width/2), so it fills the space from
		' the body edge to the part end. For example, L1 = 10 and A = 4 give width 3 and centres
		' at ±3.5, which spans 2 to 5.
		D = -(ThisDoc.Comp.Dimens.A.nom / 2) - (Size.Size.W / 2)
		PtCntr.X = -D
		PtCntr.Y = 0
		iSize = GetCompArtSize
		ReDim Preserve LandPatrn.Comp(iSize)
		LandPatrn.Comp(iSize) = CreateRect(LayerNumber.Comp, PtCntr, DimMod.Top, Size, 0, "", False)
		' The second pad reuses Size and flips the sign of D to mirror the first one about X = 0.
		PtCntr.X = D
		iSize = GetCompArtSize
		ReDim Preserve LandPatrn.Comp(iSize)
		LandPatrn.Comp(iSize) = CreateRect(LayerNumber.Comp, PtCntr, DimMod.Top, Size, 0, "", False)
		
		'Terminals
		D = ThisDoc.Comp.Dimens.T1.nom - Size.Size.W
		' ReDim without Preserve discards the old segments, so the Type of each segment has to be
		' set again. D = T1 minus the pad width; T1 = 4 and width 3 give D = 1.
		ReDim Poly(2)
		For ln = 0 To UBound(Poly)
			Poly(ln).Type = Shape.Line.Name
		Next 
		PtCntr.X = -ThisDoc.Comp.Dimens.A.nom / 2
		PtCntr.Y = ThisDoc.Comp.Dimens.W1.nom / 2
		Poly(0).Line.Endpoint.X = D
		Poly(0).Line.Endpoint.Y = 0
		Poly(1).Line.Endpoint.X = Poly(0).Line.Endpoint.X
		Poly(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom
		Poly(2).Line.Endpoint.X = 0
		Poly(2).Line.Endpoint.Y = Poly(1).Line.Endpoint.Y
		
		iSize = GetCompArtSize
		ReDim Preserve LandPatrn.Comp(iSize)
		LandPatrn.Comp(iSize) = CreatePoly(LayerNumber.Comp, PtCntr, DimMod.Top, Poly, 0, 0, True, "H", False)
		
		' The right terminal negates only the X endpoints. The Y endpoints are kept from the left
		' polygon, so this block depends on running after it.
		PtCntr.X = ThisDoc.Comp.Dimens.A.nom / 2
		Poly(0).Line.Endpoint.X = -D
		Poly(1).Line.Endpoint.X = Poly(0).Line.Endpoint.X
		Poly(2).Line.Endpoint.X = 0
		
		iSize = GetCompArtSize
		ReDim Preserve LandPatrn.Comp(iSize)
		LandPatrn.Comp(iSize) = CreatePoly(LayerNumber.Comp, PtCntr, DimMod.Top, Poly, 0, 0, True, "H", False)
		
		'Add the Dimension
		D = ThisDoc.Comp.Dimens.L1.nom / 2
		E = ThisDoc.Comp.Dimens.W1.nom / 2
		' Dimension L runs from (-L1/2, -W1/2) to (L1/2, -W1/2). Its Align is half of V2 plus the
		' draft CyLn, negated here and positive for S below, so the two dimensions sit on opposite
		' sides.
		iSize = GetDimArtSize
		ReDim Preserve LandPatrn.DimPts(iSize)
		LandPatrn.DimPts(iSize).iLyr = LayerNumber.Comp
		LandPatrn.DimPts(iSize).View = DimMod.Top
		LandPatrn.DimPts(iSize).PtA.X = -D
		LandPatrn.DimPts(iSize).PtA.Y = -E
		LandPatrn.DimPts(iSize).PtB.X = D
		LandPatrn.DimPts(iSize).PtB.Y = -E
		LandPatrn.DimPts(iSize).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
		LandPatrn.DimPts(iSize).Offset = DimMod.Up
		LandPatrn.DimPts(iSize).Extend = DimMod.Lt
		LandPatrn.DimPts(iSize).Orient = DimMod.H
		LandPatrn.DimPts(iSize).Value = "L"
		
		'Add the Dimension
		D = D - ThisDoc.Comp.Dimens.T1.nom
		' D becomes L1/2 - T1, so S spans the gap between the terminals. L1 = 10 and T1 = 4 give
		' -1 to 1, a length of L1 - 2*T1 = 2.
		iSize = GetDimArtSize
		ReDim Preserve LandPatrn.DimPts(iSize)
		LandPatrn.DimPts(iSize).iLyr = LayerNumber.Comp
		LandPatrn.DimPts(iSize).View = DimMod.Top
		LandPatrn.DimPts(iSize).PtA.X = -D
		LandPatrn.DimPts(iSize).PtA.Y = E
		LandPatrn.DimPts(iSize).PtB.X = D
		LandPatrn.DimPts(iSize).PtB.Y = E
		LandPatrn.DimPts(iSize).Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
		LandPatrn.DimPts(iSize).Offset = DimMod.Dn
		LandPatrn.DimPts(iSize).Extend = DimMod.Rt
		LandPatrn.DimPts(iSize).Orient = DimMod.H
		LandPatrn.DimPts(iSize).Value = "S"
	End Sub
	''' <summary>
	''' Front view. Three bands are stacked upward from Y = 0: a fillet band 0.3 high, a silver band
	''' 1.5 high, and an insulator that fills the rest up to H1.max.
	''' </summary>
	Private Sub AddCAECompFront()
		Dim iSize As Integer
		
		Dim ln As Integer
		Dim PtCntr As sLoc
		Dim Rect As sRect
		Dim Poly(3) As sPlySgmnt 'clockwise
		Dim D As Double, E As Double
		Dim H1 As Double
		Dim W As Double
		Dim Depth As Double
		Dim b As Double
		Dim BOpp As Double
		Dim BAdj As Double
		Dim FilletInList As Double

		FilletInList = 0.3
		W = 1.5
		' For example, H1.max = 5 gives Depth = 5 - 1.5 - 0.3 = 3.2. The insulator then spans Y
		' 1.8 to 5. An H1.max below 1.8 makes Depth negative.
		Depth = ThisDoc.Comp.Dimens.H1.max - W - FilletInList

		BAdj = 0.2
		' BOpp is the other leg of a right triangle with hypotenuse T1 and leg 0.1, and b scales
		' BAdj by BOpp/T1. T1 = 4 gives BOpp ≈ 3.99875 and b ≈ 0.19994. A T1 below 0.1 makes Sqrt
		' return NaN, and a T1 of 0 divides by zero.
		BOpp = System.Math.Sqrt((ThisDoc.Comp.Dimens.T1.nom ^ 2) - (0.1 ^ 2))
		b = (BAdj * BOpp) / ThisDoc.Comp.Dimens.T1.nom
		
		' The left fillet polygon is anchored at the inner edge of the left terminal, X = -L1/2 +
		' T1, and at the top of the fillet band.
		PtCntr.X = (-(ThisDoc.Comp.Dimens.L1.nom / 2)) + ThisDoc.Comp.Dimens.T1.nom
		PtCntr.Y = FilletInList
		For ln = 0 To UBound(Poly)
			Poly(ln).Type = Shape.Line.Name
		Next 
		Poly(0).Line.Endpoint.X = 0
		Poly(0).Line.Endpoint.Y = -BAdj
		Poly(1).Line.Endpoint.X = -BOpp
		Poly(1).Line.Endpoint.Y = -FilletInList
		Poly(2).Line.Endpoint.X = -ThisDoc.Comp.Dimens.T1.nom
		Poly(2).Line.Endpoint.Y = -FilletInList + b
		Poly(3).Line.Endpoint.X = -BAdj
		Poly(3).Line.Endpoint.Y = 0

		iSize = GetCompArtSize
		ReDim Preserve LandPatrn.Comp(iSize)
		LandPatrn.Comp(iSize) = CreatePoly(LayerNumber.Comp, PtCntr, DimMod.Front, Poly, 0, 0, True, "", False)
		' The right fillet mirrors the left one by negating the X endpoints about the inner edge
		' of the right terminal. The Y endpoints carry over unchanged.
		PtCntr.X = ThisDoc.Comp.Dimens.L1.nom / 2 - ThisDoc.Comp.Dimens.T1.nom
		Poly(0).Line.Endpoint.X = 0
		Poly(1).Line.Endpoint.X = BOpp
		Poly(2).Line.Endpoint.X = ThisDoc.Comp.Dimens.T1.nom
		Poly(3).Line.Endpoint.X = BAdj
		iSize = GetCompArtSize
		ReDim Preserve LandPatrn.Comp(iSize)
		LandPatrn.Comp(iSize) = CreatePoly(LayerNumber.Comp, PtCntr, DimMod.Front, Poly, 0, 0, True, "", False)

		'Silver Pad
		BOpp = ThisDoc.Comp.Dimens.A.nom / 2
		' The silver band spans the full body width A, with its centre at 0.3 + 1.5/2 = 1.05.
		Rect.Size.H = W
		Rect.Size.W = ThisDoc.Comp.Dimens.A.nom
		PtCntr.X = 0
		PtCntr.Y = FilletInList + (W / 2)
		iSize = GetCompArtSize
		ReDim Preserve LandPatrn.Comp(iSize)
		LandPatrn.Comp(iSize) = CreateRect(LayerNumber.Comp, PtCntr, DimMod.Front, Rect, 0, "", False)

		Rect.Size.W = ThisDoc.Comp.Dimens.A.nom / 4
		' The second silver rectangle is A/4 wide and sits flush against the left body edge. A = 4
		' gives width 1 and centre -1.5, which spans -2 to -1.
		PtCntr.X = -BOpp + (Rect.Size.W / 2)
		iSize = GetCompArtSize
		ReDim Preserve LandPatrn.Comp(iSize)
		LandPatrn.Comp(iSize) = CreateRect(LayerNumber.Comp, PtCntr, DimMod.Front, Rect, 0, "", False)

		'Insulator
		Rect.Size.H = Depth
		' The insulator is 0.4 narrower than A, the same reduction the top-view circle gets when A
		' > 0.8.
		Rect.Size.W = ThisDoc.Comp.Dimens.A.nom - 0.4
		PtCntr.X = 0
		PtCntr.Y = FilletInList + W + (Depth / 2)
		iSize = GetCompArtSize
		ReDim Preserve LandPatrn.Comp(iSize)
		LandPatrn.Comp(iSize) = CreateRect(LayerNumber.Comp, PtCntr, DimMod.Front, Rect, 0, "", False)

		' Dimension H runs from the left insulator edge at height -H1.max to the left part end at
		' 0. Dimension points here take Y with the opposite sign from the shape centres.
		BOpp = -ThisDoc.Comp.Dimens.L1.nom / 2
		BAdj = ThisDoc.Comp.Dimens.H1.max
		iSize = GetDimArtSize
		ReDim Preserve LandPatrn.DimPts(iSize)
		LandPatrn.DimPts(iSize).iLyr = LayerNumber.Comp
		LandPatrn.DimPts(iSize).View = DimMod.Front
		LandPatrn.DimPts(iSize).PtA.X = (-ThisDoc.Comp.Dimens.A.nom + 0.4) / 2
		LandPatrn.DimPts(iSize).PtA.Y = -BAdj
		LandPatrn.DimPts(iSize).PtB.X = BOpp
		LandPatrn.DimPts(iSize).PtB.Y = 0
		LandPatrn.DimPts(iSize).Align = BOpp
		LandPatrn.DimPts(iSize).Offset = DimMod.Lt
		LandPatrn.DimPts(iSize).Extend = DimMod.UpLt
		LandPatrn.DimPts(iSize).Orient = DimMod.V
		LandPatrn.DimPts(iSize).Value = "H"

		' Dimension T spans one terminal length from -L1/2 to -L1/2 + T1.
		iSize = GetDimArtSize
		ReDim Preserve LandPatrn.DimPts(iSize)
		LandPatrn.DimPts(iSize).iLyr = LayerNumber.Comp
		LandPatrn.DimPts(iSize).View = DimMod.Front
		LandPatrn.DimPts(iSize).PtA.X = -ThisDoc.Comp.Dimens.L1.nom / 2
		LandPatrn.DimPts(iSize).PtA.Y = 0
		LandPatrn.DimPts(iSize).PtB.X = LandPatrn.DimPts(iSize).PtA.X + ThisDoc.Comp.Dimens.T1.nom
		LandPatrn.DimPts(iSize).PtB.Y = -0.1
		LandPatrn.DimPts(iSize).Align = 0
		LandPatrn.DimPts(iSize).Offset = DimMod.Dn
		LandPatrn.DimPts(iSize).Extend = DimMod.Rt
		LandPatrn.DimPts(iSize).Orient = DimMod.H
		LandPatrn.DimPts(iSize).Value = "T"

		BOpp = ThisDoc.Comp.Dimens.A.nom / 2
		' Dimension A sits at Y = -(0.3 + 1.5) = -1.8, which matches in size the top of the silver
		' band.
		BAdj = -FilletInList - W
		iSize = GetDimArtSize
		ReDim Preserve LandPatrn.DimPts(iSize)
		LandPatrn.DimPts(iSize).iLyr = LayerNumber.Comp
		LandPatrn.DimPts(iSize).View = DimMod.Front
		LandPatrn.DimPts(iSize).PtA.X = -BOpp
		LandPatrn.DimPts(iSize).PtA.Y = BAdj
		LandPatrn.DimPts(iSize).PtB.X = BOpp
		LandPatrn.DimPts(iSize).PtB.Y = BAdj
		LandPatrn.DimPts(iSize).Align = -ThisDoc.Comp.Dimens.H1.max
		LandPatrn.DimPts(iSize).Offset = DimMod.Up
		LandPatrn.DimPts(iSize).Extend = DimMod.Rt
		LandPatrn.DimPts(iSize).Orient = DimMod.H
		LandPatrn.DimPts(iSize).Value = "A"

	End Sub
	''' <summary>
	''' Side view. The same band heights from the front view are laid along X instead of Y, and each
	''' rectangle is centred on Y = 0.
	''' </summary>
	Private Sub AddCAECompSide()
		Dim iSize As Integer
		
		Dim PtCntr As sLoc
		Dim Rect As sRect
		Dim D As Double, E As Double
		Dim H1 As Double
		Dim W As Double
		Dim Depth As Double
		Dim BOpp As Double
		Dim BAdj As Double
		Dim FilletInList As Double

		FilletInList = 0.3
		W = 1.5
		Depth = ThisDoc.Comp.Dimens.H1.max - W - FilletInList

		BOpp = 0.2
		Rect.Size.W = BOpp
		Rect.Size.H = ThisDoc.Comp.Dimens.W1.nom
		PtCntr.X = BOpp / 2
		PtCntr.Y = 0
		iSize = GetCompArtSize
		ReDim Preserve LandPatrn.Comp(iSize)
		LandPatrn.Comp(iSize) = CreateRect(LayerNumber.Comp, PtCntr, DimMod.Side, Rect, 0, "", False)

		' The 0.3-wide fillet rectangle starts at X = 0 like the 0.2-wide one before it, so the
		' two overlap over X 0 to 0.2.
		Rect.Size.W = FilletInList
		Rect.Size.H = ThisDoc.Comp.Dimens.W1.nom
		PtCntr.X = FilletInList / 2
		PtCntr.Y = 0
		iSize = GetCompArtSize
		ReDim Preserve LandPatrn.Comp(iSize)
		LandPatrn.Comp(iSize) = CreateRect(LayerNumber.Comp, PtCntr, DimMod.Side, Rect, 0, "", False)
		
		Rect.Size.W = W
		Rect.Size.H = ThisDoc.Comp.Dimens.A.nom
		PtCntr.X = FilletInList + (W / 2)
		PtCntr.Y = 0
		iSize = GetCompArtSize
		ReDim Preserve LandPatrn.Comp(iSize)
		LandPatrn.Comp(iSize) = CreateRect(LayerNumber.Comp, PtCntr, DimMod.Side, Rect, 0, "", False)
		
		' This rectangle reuses the previous centre and width with half the height, so it lies
		' inside the silver rectangle.
		Rect.Size.H = ThisDoc.Comp.Dimens.A.nom / 2
		iSize = GetCompArtSize
		ReDim Preserve LandPatrn.Comp(iSize)
		LandPatrn.Comp(iSize) = CreateRect(LayerNumber.Comp, PtCntr, DimMod.Side, Rect, 0, "", False)

		Rect.Size.W = Depth
		' The insulator runs from X = 1.8 to H1.max and is 0.4 narrower than A, as in the front
		' view.
		Rect.Size.H = ThisDoc.Comp.Dimens.A.nom - 0.4
		PtCntr.Y = 0
		PtCntr.X = FilletInList + W + (Depth / 2)
		iSize = GetCompArtSize
		ReDim Preserve LandPatrn.Comp(iSize)
		LandPatrn.Comp(iSize) = CreateRect(LayerNumber.Comp, PtCntr, DimMod.Side, Rect, 0, "", False)

		' Dimension B is drawn at the insulator start, X = 1.8, and spans ±B/2. Dimension W is
		' drawn at X = 0 and spans ±W1/2.
		BOpp = FilletInList + W
		BAdj = ThisDoc.Comp.Dimens.B.nom / 2
		iSize = GetDimArtSize
		ReDim Preserve LandPatrn.DimPts(iSize)
		LandPatrn.DimPts(iSize).iLyr = LayerNumber.Comp
		LandPatrn.DimPts(iSize).View = DimMod.Side
		LandPatrn.DimPts(iSize).PtA.X = BOpp
		LandPatrn.DimPts(iSize).PtA.Y = -BAdj
		LandPatrn.DimPts(iSize).PtB.X = BOpp
		LandPatrn.DimPts(iSize).PtB.Y = BAdj
		LandPatrn.DimPts(iSize).Align = ThisDoc.Comp.Dimens.H1.max
		LandPatrn.DimPts(iSize).Offset = DimMod.Rt
		LandPatrn.DimPts(iSize).Extend = DimMod.UpRt
		LandPatrn.DimPts(iSize).Orient = DimMod.V
		LandPatrn.DimPts(iSize).Value = "B"

		BOpp = 0
		BAdj = ThisDoc.Comp.Dimens.W1.nom / 2
		iSize = GetDimArtSize
		ReDim Preserve LandPatrn.DimPts(iSize)
		LandPatrn.DimPts(iSize).iLyr = LayerNumber.Comp
		LandPatrn.DimPts(iSize).View = DimMod.Side
		LandPatrn.DimPts(iSize).PtA.X = BOpp
		LandPatrn.DimPts(iSize).PtA.Y = -BAdj
		LandPatrn.DimPts(iSize).PtB.X = BOpp
		LandPatrn.DimPts(iSize).PtB.Y = BAdj
		LandPatrn.DimPts(iSize).Align = BOpp
		LandPatrn.DimPts(iSize).Offset = DimMod.Lt
		LandPatrn.DimPts(iSize).Extend = DimMod.UpLt
		' ForceOut is set only on the W dimension. Every other record leaves it at its default.
		LandPatrn.DimPts(iSize).ForceOut = False
		LandPatrn.DimPts(iSize).Orient = DimMod.V
		LandPatrn.DimPts(iSize).Value = "W"
	End Sub
End Module
