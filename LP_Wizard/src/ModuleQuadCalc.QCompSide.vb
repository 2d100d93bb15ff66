' Builds the side view of a quad-package component and its dimension markers, appending shapes to
' LandPatrn.Comp and dimension records to LandPatrn.DimPts. QFN parts get a body rectangle, thin
' pad strips and two ground pads. Other types get a body outline polyline, one lead rectangle per
' pin on one side with gap lines between them, and end leads drawn by AddJLead for PLC or
' AddGullwing otherwise. The pin loops record the first drawn pin's Y in WPinY, which the "W"
' dimension needs, and the drawing branch leaves dX set to where the "B" dimension goes.
Imports LPCore
Imports LPCore.Data.Structures

Partial Module ModuleQuadCalc
#Region "Module Variables"
#End Region
#Region "Small Outline Calc"
	''' <summary>
	''' Reads ThisDoc and writes LandPatrn only; X grows toward the package height H1.max and Y runs
	''' along the pin row for pins 1 to Pins.B.
	''' </summary>
	Private Sub AddQCompSide()
		Dim K As Integer
		Dim HasWPin As Boolean = False
		Dim L As Integer
		Dim PinLoc, TempLoc As sLoc
		Dim WLS(), Line As sPlySgmnt
		Dim WPinY As Double
		Dim ORect As sRect
		Dim bDim As Boolean = False
		' dLW is the width of the seam gap in the non-CFP outline and the X of the short line
		' drawn on each shown lead; h1d2 is half of it.
		Dim dLW As Double = 0.2
		Dim h1d2 As Double = dLW / 2
		Dim dX, dY As Double

		If ThisDoc.Calctype = CompType.QFN Then
			' The body rectangle is centred at half its width, so it spans X from 0 to H1.max.
			TempLoc.X = ThisDoc.Comp.Dimens.H1.max / 2
			TempLoc.Y = 0
			ORect.size.H = ThisDoc.Comp.Dimens.B.nom
			ORect.size.W = ThisDoc.Comp.Dimens.H1.max
			' Each shape is stored at index K from GetCompArtSize, after ReDim Preserve makes K
			' the upper bound of LandPatrn.Comp.
			K = GetCompArtSize()
			ReDim Preserve LandPatrn.Comp(K)
			LandPatrn.Comp(K) = CreateRect(LayerNumber.Comp, TempLoc, DimMod.Side, ORect, 0, "", False)
			' Each pad is a 0.1-wide strip centred at X = 0.05, so it sits against X = 0.
			ORect.size.W = 0.1
			ORect.size.H = ThisDoc.Comp.Dimens.W1.nom
			For L = 1 To ThisDoc.Comp.Pins.B
				With ThisDoc.Comp.Pins.Pin(L)
					TempLoc.Y = .Loc.Y
					TempLoc.X = ORect.size.W / 2
					' WPinY takes the negated Y of the first pin, and the "W" dimension is centred
					' on it.
					If HasWPin = False Then
						HasWPin = True
						WPinY = -TempLoc.Y
					End If
					' With PullBack every pad is drawn in "H" style; otherwise hidden pins are
					' skipped, except pins 1 and 2, which are kept in "H" style and are the pins
					' the "P" dimension refers to.
					If ThisDoc.Comp.Misc.PullBack Then
						K = GetCompArtSize()
						ReDim Preserve LandPatrn.Comp(K)
						LandPatrn.Comp(K) = CreateRect(LayerNumber.Comp, TempLoc, DimMod.Side, ORect, 0, "H", False)
					Else
						If ThisDoc.Comp.Pins.Pin(L).bShow Then
							K = GetCompArtSize()
							ReDim Preserve LandPatrn.Comp(K)
							LandPatrn.Comp(K) = CreateRect(LayerNumber.Comp, TempLoc, DimMod.Side, ORect, 0, "", False)
						Else
							If L = 1 Or L = 2 Then
								K = GetCompArtSize()
								ReDim Preserve LandPatrn.Comp(K)
								LandPatrn.Comp(K) = CreateRect(LayerNumber.Comp, TempLoc, DimMod.Side, ORect, 0, "H", False)
							End If
						End If
					End If
				End With
			Next L
			'Draw Top/Bottom Ground Pads
			dY = (ThisDoc.Comp.Dimens.L2.nom - ThisDoc.Comp.Dimens.T1.nom) / 2
			' Ground pads keep the 0.1 width and are centred at ±(L2.nom - T1.nom)/2, so their
			' outer edges reach ±L2.nom/2; for example, L2 = 5 and T1 = 0.4 give centres at ±2.3.
			ORect.size.H = ThisDoc.Comp.Dimens.T1.nom
			TempLoc.Y = -dY
			K = GetCompArtSize()
			ReDim Preserve LandPatrn.Comp(K)
			LandPatrn.Comp(K) = CreateRect(LayerNumber.Comp, TempLoc, DimMod.Side, ORect, 0, "H", False)
			TempLoc.Y = dY
			K = GetCompArtSize()
			ReDim Preserve LandPatrn.Comp(K)
			LandPatrn.Comp(K) = CreateRect(LayerNumber.Comp, TempLoc, DimMod.Side, ORect, 0, "H", False)
			' Places the "B" dimension at the top of the QFN body.
			dX = ThisDoc.Comp.Dimens.H1.max
		Else
			TempLoc.X = ThisDoc.Comp.Dimens.K.min
			' The polyline starts at X = K.min and at the upper edge of the negated last pin's Y,
			' which is W1.nom/2 beyond it.
			TempLoc.Y = -ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.B).Loc.Y + ThisDoc.Comp.Dimens.W1.nom / 2

			If ThisDoc.Calctype = CompType.CFP Then
				' CFP outline: five points tracing a plain rectangle that is H1.max - K.min wide
				' and B.nom tall.
				ReDim WLS(4)
				For L = 0 To 4
					WLS(L).Type = Shape.Line.Name
				Next L
				WLS(0).Line.Endpoint.X = 0
				WLS(0).Line.Endpoint.Y = BatK / 2 - TempLoc.Y
				WLS(1).Line.Endpoint.X = ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min
				WLS(1).Line.Endpoint.Y = WLS(0).Line.Endpoint.Y
				WLS(2).Line.Endpoint.X = WLS(1).Line.Endpoint.X
				WLS(2).Line.Endpoint.Y = WLS(1).Line.Endpoint.Y - ThisDoc.Comp.Dimens.B.nom
				WLS(3).Line.Endpoint.X = 0
				WLS(3).Line.Endpoint.Y = WLS(2).Line.Endpoint.Y
				WLS(4).Line.Endpoint.X = 0
				WLS(4).Line.Endpoint.Y = WLS(3).Line.Endpoint.Y + WLS(0).Line.Endpoint.Y
				dX = ThisDoc.Comp.Dimens.H1.max
			Else
				ReDim WLS(8)
				For L = 0 To 8
					WLS(L).Type = Shape.Line.Name
				Next L
				' Each half of the outline is dX wide with the dLW gap between them; H1.max = 4
				' and K.min = 0.2 give dX = 1.8, for a total of 1.8 + 0.2 + 1.8 = 3.8 = H1.max -
				' K.min.
				dX = (ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min) / 2 - h1d2
				' dY is how far the seam stands out beyond BatK on each side, so the outline is
				' BatK tall at its ends and B.nom tall at the seam.
				dY = (ThisDoc.Comp.Dimens.B.nom - BatK) / 2

				WLS(0).Line.Endpoint.X = 0
				WLS(0).Line.Endpoint.Y = BatK / 2 - TempLoc.Y
				WLS(1).Line.Endpoint.X = dX
				WLS(1).Line.Endpoint.Y = WLS(0).Line.Endpoint.Y + dY
				WLS(2).Line.Endpoint.X = WLS(1).Line.Endpoint.X + dLW
				WLS(2).Line.Endpoint.Y = WLS(1).Line.Endpoint.Y
				WLS(3).Line.Endpoint.X = WLS(2).Line.Endpoint.X + dX
				WLS(3).Line.Endpoint.Y = WLS(0).Line.Endpoint.Y
				WLS(4).Line.Endpoint.X = WLS(3).Line.Endpoint.X
				WLS(4).Line.Endpoint.Y = WLS(3).Line.Endpoint.Y - BatK
				WLS(5).Line.Endpoint.X = WLS(2).Line.Endpoint.X
				WLS(5).Line.Endpoint.Y = WLS(4).Line.Endpoint.Y - dY
				WLS(6).Line.Endpoint.X = WLS(1).Line.Endpoint.X
				WLS(6).Line.Endpoint.Y = WLS(5).Line.Endpoint.Y
				WLS(7).Line.Endpoint.X = WLS(0).Line.Endpoint.X
				WLS(7).Line.Endpoint.Y = WLS(6).Line.Endpoint.Y + dY
				WLS(8).Line.Endpoint.X = WLS(0).Line.Endpoint.X
				WLS(8).Line.Endpoint.Y = WLS(7).Line.Endpoint.Y + WLS(0).Line.Endpoint.Y
				dX = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2
			End If
			K = GetCompArtSize()
			ReDim Preserve LandPatrn.Comp(K)
			LandPatrn.Comp(K) = CreatePoly(LayerNumber.Comp, TempLoc, DimMod.Side, WLS, 0, 0, False, "", False)
			' Lead rectangles run from X = 0 to h1d2 past the middle of the body height, which
			' covers the seam.
			ORect.size.W = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2 + h1d2
			ORect.size.H = ThisDoc.Comp.Dimens.W1.nom
			' dY is the gap between neighbouring leads; for example, pitch 0.5 and W1 0.22 give
			' 0.28.
			dY = LandPatrn.Dimens.Pitch - ThisDoc.Comp.Dimens.W1.nom
			For L = 1 To ThisDoc.Comp.Pins.B
				TempLoc.Y = ThisDoc.Comp.Pins.Pin(L).Loc.Y
				If ThisDoc.Comp.Pins.Pin(L).bShow Then
					TempLoc.X = ORect.size.W / 2
					K = GetCompArtSize()
					ReDim Preserve LandPatrn.Comp(K)
					LandPatrn.Comp(K) = CreateRect(LayerNumber.Comp, TempLoc, DimMod.Side, ORect, 0, "", False)
					TempLoc.X = dLW
					If HasWPin = False Then
						HasWPin = True
						WPinY = -TempLoc.Y
					End If
					' TempLoc.Y is now at the lead's lower edge, where both the short vertical
					' line and the following gap line start.
					TempLoc.Y -= ThisDoc.Comp.Dimens.W1.nom / 2
					PinLoc.X = 0
					PinLoc.Y = ThisDoc.Comp.Dimens.W1.nom
					' PLC leads get no short line at X = dLW.
					If ThisDoc.Calctype <> CompType.PLC Then
						K = GetCompArtSize()
						ReDim Preserve LandPatrn.Comp(K)
						LandPatrn.Comp(K) = CreateLine(LayerNumber.Comp, TempLoc, DimMod.Side, PinLoc, 0, "")
					End If
				Else
					If L = 1 Or L = 2 Then
						TempLoc.X = ORect.size.W / 2
						K = GetCompArtSize()
						ReDim Preserve LandPatrn.Comp(K)
						LandPatrn.Comp(K) = CreateRect(LayerNumber.Comp, TempLoc, DimMod.Side, ORect, 0, "H", False)
						If HasWPin = False Then
							HasWPin = True
							WPinY = -TempLoc.Y
						End If
						TempLoc.Y -= ThisDoc.Comp.Dimens.W1.nom / 2
					Else
						' Any other hidden pin is drawn only as a line one lead wide along X =
						' K.min, so the body edge stays continuous.
						TempLoc.X = ThisDoc.Comp.Dimens.K.min
						TempLoc.Y -= ThisDoc.Comp.Dimens.W1.nom / 2
						PinLoc.X = 0
						PinLoc.Y = ThisDoc.Comp.Dimens.W1.nom
						K = GetCompArtSize()
						ReDim Preserve LandPatrn.Comp(K)
						LandPatrn.Comp(K) = CreateLine(LayerNumber.Comp, TempLoc, DimMod.Side, PinLoc, 0, "")
					End If
				End If
				' The gap line runs down by Pitch - W1.nom from the lower edge of this lead, which
				' reaches the next lead's upper edge when pins step down by one pitch; no gap line
				' follows the last pin.
				If L < ThisDoc.Comp.Pins.B Then
					TempLoc.X = ThisDoc.Comp.Dimens.K.min
					PinLoc.Y = -dY
					K = GetCompArtSize()
					ReDim Preserve LandPatrn.Comp(K)
					LandPatrn.Comp(K) = CreateLine(LayerNumber.Comp, TempLoc, DimMod.Side, PinLoc, 0, "")
				End If
			Next L

			'Draw Extra Pins

			If ThisDoc.Calctype = CompType.CQFP Then
				' Sets the X of the "B" dimension: the top of the body for CQFP, and just above
				' the seam for other types.
				dX = ThisDoc.Comp.Dimens.H1.max
			Else
				dX = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2 + dLW
			End If

			Select Case ThisDoc.Calctype
				Case CompType.PLC
					' J-leads sit at ±B.nom/2; the two calls differ only in the sign of Y and the
					' Boolean argument.
					TempLoc.Y = ThisDoc.Comp.Dimens.B.nom / 2
					TempLoc.X = ORect.size.W
					Call AddJLead(TempLoc, ORect.size.W, 90, False, DimMod.Side)
					TempLoc.Y = -TempLoc.Y
					Call AddJLead(TempLoc, ORect.size.W, 90, True, DimMod.Side)

				Case Else
					TempLoc.X = 0
					TempLoc.Y = ThisDoc.Comp.Dimens.L2.nom / 2
					' Gullwings sit at ±L2.nom/2, sized to span from the body edge out to L2.nom/2
					' and up to 0.1 above the middle of the body height.
					ORect.size.W = (ThisDoc.Comp.Dimens.L2.nom - ThisDoc.Comp.Dimens.B.nom) / 2
					ORect.size.H = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2 + 0.1
					Call AddGullwing(TempLoc, ORect, 90, False, DimMod.Side)
					TempLoc.X = 0
					TempLoc.Y = -TempLoc.Y
					Call AddGullwing(TempLoc, ORect, 90, True, DimMod.Side)
			End Select
		End If

		'Draw Dimension

		dY = ThisDoc.Comp.Dimens.B.nom / 2
		' "B" spans from -B.nom/2 to B.nom/2 at the dX left by the drawing branch.
		K = GetDimArtSize()
		ReDim Preserve LandPatrn.DimPts(K)
		LandPatrn.DimPts(K).iLyr = LayerNumber.Comp
		LandPatrn.DimPts(K).View = DimMod.Side
		LandPatrn.DimPts(K).PtA.X = dX
		LandPatrn.DimPts(K).PtA.Y = -dY
		LandPatrn.DimPts(K).PtB.X = dX
		LandPatrn.DimPts(K).PtB.Y = dY
		LandPatrn.DimPts(K).Align = ThisDoc.Comp.Dimens.H1.max
		LandPatrn.DimPts(K).Offset = DimMod.Rt
		LandPatrn.DimPts(K).Extend = DimMod.UpRt
		LandPatrn.DimPts(K).Orient = DimMod.V
		LandPatrn.DimPts(K).Value = "B"
		' Pitch is dimensioned between pins 1 and 2 only when SigPos is at least 4, using the same
		' negated Y as the drawn leads.
		If ThisDoc.Comp.Pins.SigPos >= 4 Then
			dX = 0
			K = GetDimArtSize()
			ReDim Preserve LandPatrn.DimPts(K)
			LandPatrn.DimPts(K).iLyr = LayerNumber.Comp
			LandPatrn.DimPts(K).View = DimMod.Side
			LandPatrn.DimPts(K).PtA.X = dX
			LandPatrn.DimPts(K).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y
			LandPatrn.DimPts(K).PtB.X = dX
			LandPatrn.DimPts(K).PtB.Y = -ThisDoc.Comp.Pins.Pin(2).Loc.Y
			LandPatrn.DimPts(K).Align = dX
			LandPatrn.DimPts(K).Offset = DimMod.Lt + DimMod.Lt
			LandPatrn.DimPts(K).Extend = DimMod.DnLt
			LandPatrn.DimPts(K).Orient = DimMod.V
			LandPatrn.DimPts(K).Value = "P"
		End If
		dX = 0
		' "W" spans one lead width centred on WPinY; if no pin was drawn, WPinY stays 0 and the
		' dimension is centred on Y = 0.
		dY = ThisDoc.Comp.Dimens.W1.nom / 2
		K = GetDimArtSize()
		ReDim Preserve LandPatrn.DimPts(K)
		LandPatrn.DimPts(K).iLyr = LayerNumber.Comp
		LandPatrn.DimPts(K).View = DimMod.Side
		LandPatrn.DimPts(K).PtA.X = dX
		LandPatrn.DimPts(K).PtA.Y = WPinY - dY
		LandPatrn.DimPts(K).PtB.X = dX
		LandPatrn.DimPts(K).PtB.Y = WPinY + dY
		LandPatrn.DimPts(K).Align = dX
		LandPatrn.DimPts(K).Offset = DimMod.Lt
		LandPatrn.DimPts(K).Extend = DimMod.UpLt
		LandPatrn.DimPts(K).ForceOut = True
		LandPatrn.DimPts(K).Orient = DimMod.V
		LandPatrn.DimPts(K).Value = "W"

		' An extra "B2/2" dimension runs from the origin up by B2.half, gated on CalcType.
		If CalcType = CompType.PLC Then
			dX = 0
			dY = 0
			K = GetDimArtSize()
			ReDim Preserve LandPatrn.DimPts(K)
			LandPatrn.DimPts(K).iLyr = LayerNumber.Comp
			LandPatrn.DimPts(K).View = DimMod.Side
			LandPatrn.DimPts(K).PtA.X = dX
			LandPatrn.DimPts(K).PtA.Y = dY
			LandPatrn.DimPts(K).PtB.X = dX
			LandPatrn.DimPts(K).PtB.Y = dY + ThisDoc.Comp.Dimens.B2.half
			LandPatrn.DimPts(K).Align = dX
			LandPatrn.DimPts(K).Offset = DimMod.Lt
			LandPatrn.DimPts(K).Extend = DimMod.DnLt
			LandPatrn.DimPts(K).ForceOut = False
			LandPatrn.DimPts(K).Orient = DimMod.V
			LandPatrn.DimPts(K).Value = "B2/2"
		End If
	End Sub
#End Region
End Module
