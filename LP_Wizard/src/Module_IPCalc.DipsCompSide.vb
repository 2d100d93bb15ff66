' Builds the side view of a part with a row of pins, as outlines on the component layer plus
' labelled dimension entries, appended to LandPatrn.Comp and LandPatrn.DimPts. LeadShp picks one
' of two styles. The tab style draws a body rectangle and, per lead, a tab, a shoulder and a
' rounded tip. The cut style draws a notched body polygon, pointed leads and connecting lines.
' Which leads are drawn depends on the bShow flag of each pin and of its mirror index SigPos - i +
' 1. A P dimension between pins 1 and 2 follows for either style when SigPos is at least 4.
Imports LPCore
Imports LPCore.Data.Structures

Partial Module Module_IPCalc
#Region "Add Object Code"

	'*********************************************************************
	'*
	'*			Add Dips
	'*
	'*********************************************************************
	Private Sub AddDipsCompSide()

		'*****************************
		' Add Dips
		'*****************************

		Dim iNumSides As Integer
		Dim i As Integer
		Dim j As Integer
		' Loc, Rect and Poly are scratch values reused for every shape; both Loc coordinates and
		' all Rect sizes are set again before each Create call that uses them, so stale fields
		' from an earlier shape do not leak in.
		Dim Loc As sLoc
		Dim eLoc As sLoc
		Dim Rect As sRect
		Dim Poly() As sPlySgmnt

		Dim T1 As Double = ThisDoc.Comp.Dimens.T1.nom
		Dim l As Double = T1 / 2
		Dim eX1 As Double
		Dim eY As Double
		Dim Y As Double
		Dim iPin As Integer

		' A LeadShp of 0 selects the tab style; any other value falls to the cut style.
		Select Case ThisDoc.Comp.Misc.LeadShp
            Case 0			' Tab

                ' Body width H1.max - K.min - d2.nom, centred at h2.max + K.min + halfW, spans X
                ' from h2.max + K.min to h2.max + H1.max - d2.nom. For example, h2=1, H1=5, K=0.5
                ' and d2=0.5 give W=4, centre 3.5, span 1.5 to 5.5, with height B.nom centred on
                ' Y=0.
                Rect.size.W = ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min - ThisDoc.Comp.Dimens.d2.nom
                Rect.size.H = ThisDoc.Comp.Dimens.B.nom
                Rect.size.halfH = Rect.size.H / 2
                Rect.size.halfW = Rect.size.W / 2
                Loc.Y = 0
                Loc.X = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.K.min + Rect.size.halfW
                ' Every append follows the same order: take the next index from Artwork, grow the
                ' array to it with ReDim Preserve so earlier artwork is kept, then fill that slot.
                ' The calls must therefore run one after another.
                i = Artwork.GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(i)
                LandPatrn.Comp(i) = Artwork.CreateRect(LayerNumber.Comp, Loc, DimMod.Side, Rect, 0, "", False)
                ' Tip outline built once and reused unchanged for every lead; only Loc moves.
                ' Endpoints are measured from Loc, as the cut body outline shows. Placed at
                ' (h2.max, eY + d2/2), the first line runs left to X = d2/2, a half-circle arc of
                ' diameter d2 follows, and the last point returns to X = h2.max at eY - d2/2. The
                ' True flag closes the shape.
                ReDim Poly(2)
                Poly(0).Type = Shape.Line.Name
                Poly(0).Line.Endpoint.X = -ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.d2.half
                Poly(0).Line.Endpoint.Y = 0
                Poly(1).Type = Shape.Circ.Name
                Poly(1).Circ.D = ThisDoc.Comp.Dimens.d2.nom
                Poly(1).Circ.StartAngle = 270
                Poly(1).Circ.Sweep = -180
                Poly(2).Type = Shape.Line.Name
                Poly(2).Line.Endpoint.X = 0
                Poly(2).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.d2.nom

                iPin = ThisDoc.Comp.Pins.SigPos
                eX1 = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.H1.max
                ' Pins 1 to Pins.B are walked in order, and each lead sits at that pin's Loc.Y.
                ' The mirror index SigPos - i + 1 must stay a valid Pin index; for i = 1 that
                ' means Pin(SigPos) must exist.
                For i = 1 To ThisDoc.Comp.Pins.B
                    eY = ThisDoc.Comp.Pins.Pin(i).Loc.Y
                    Loc.Y = eY
                    iPin = ThisDoc.Comp.Pins.SigPos - i + 1
                    ' A lead is drawn when either the pin or its mirror (SigPos - i + 1) is shown,
                    ' so mirrored pairs always draw together.
                    If ThisDoc.Comp.Pins.Pin(i).bShow Or ThisDoc.Comp.Pins.Pin(iPin).bShow Then
                        ' Tab is d2 wide and 3*d2 tall, with its right edge at eX1 = h2.max +
                        ' H1.max. With the numbers above it spans X 5.5 to 6.0, just right of the
                        ' body's edge, and Y eY ± 0.75.
                        Rect.size.W = ThisDoc.Comp.Dimens.d2.nom
                        Rect.size.H = 3 * ThisDoc.Comp.Dimens.d2.nom
                        Rect.size.halfH = Rect.size.H / 2
                        Rect.size.halfW = Rect.size.W / 2
                        Loc.Y = eY
                        Loc.X = eX1 - Rect.size.halfW
                        j = Artwork.GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(j)
                        LandPatrn.Comp(j) = Artwork.CreateRect(LayerNumber.Comp, Loc, DimMod.Side, Rect, 0, "", False)
                        ' Shoulder is K.min wide and 2.5*d2 tall, spanning X from h2.max to h2.max
                        ' + K.min. It fills the gap between the tip's start and the body's left
                        ' edge.
                        Rect.size.W = ThisDoc.Comp.Dimens.K.min
                        Rect.size.H = 2.5 * ThisDoc.Comp.Dimens.d2.nom
                        Rect.size.halfH = Rect.size.H / 2
                        Rect.size.halfW = Rect.size.W / 2
                        Loc.X = ThisDoc.Comp.Dimens.h2.max + Rect.size.halfW
                        Loc.Y = eY
                        j = Artwork.GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(j)
                        LandPatrn.Comp(j) = Artwork.CreateRect(LayerNumber.Comp, Loc, DimMod.Side, Rect, 0, "", False)
                        ' Loc is set at the lead's top edge, so the tip's closing point lands d2
                        ' lower, at eY - d2/2, centring the tip on the pin row.
                        Loc.Y = eY + ThisDoc.Comp.Dimens.d2.half
                        Loc.X = ThisDoc.Comp.Dimens.h2.max
                        j = Artwork.GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(j)
                        LandPatrn.Comp(j) = Artwork.CreatePoly(LayerNumber.Comp, Loc, DimMod.Side, Poly, 0, 0, True, "", False)
                    End If
                    iPin = iPin - 1
                Next i

                ' The B dimension is vertical from -B/2 to B/2 at the body's right edge (h2.max +
                ' H1.max - d2.nom), aligned at the full lead extent h2.max + H1.max.
                eX1 = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.d2.nom
                eY = ThisDoc.Comp.Dimens.B.nom / 2
                i = Artwork.GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(i)
                LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
                LandPatrn.DimPts(i).View = DimMod.Side
                LandPatrn.DimPts(i).PtA.X = eX1
                LandPatrn.DimPts(i).PtA.Y = -eY
                LandPatrn.DimPts(i).PtB.X = eX1
                LandPatrn.DimPts(i).PtB.Y = eY
                LandPatrn.DimPts(i).Align = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.H1.max
                LandPatrn.DimPts(i).Offset = DimMod.Rt
                LandPatrn.DimPts(i).Extend = DimMod.UpLt
                LandPatrn.DimPts(i).Orient = DimMod.V
                LandPatrn.DimPts(i).Value = "B"

                ' eY is the negated Y of the last pin. The H and h dimensions both start from this
                ' Y, so they sit beside that pin.
                eY = -ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.B).Loc.Y
                i = Artwork.GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(i)
                LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
                LandPatrn.DimPts(i).View = DimMod.Side
                ' H spans X from h2.max to h2.max + H1.max. Its PtA equals the PtB of the h
                ' dimension below, (h2.max, eY + 1.25*d2), so the two chain at X = h2.max.
                LandPatrn.DimPts(i).PtA.X = ThisDoc.Comp.Dimens.h2.max
                LandPatrn.DimPts(i).PtA.Y = eY + 1.25 * ThisDoc.Comp.Dimens.d2.nom
                LandPatrn.DimPts(i).PtB.X = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.H1.max
                LandPatrn.DimPts(i).PtB.Y = eY + 1.5 * ThisDoc.Comp.Dimens.d2.nom
                LandPatrn.DimPts(i).Align = ThisDoc.Comp.Dimens.B.nom / 2
                LandPatrn.DimPts(i).Offset = DimMod.Dn
                LandPatrn.DimPts(i).Extend = DimMod.Rt
                LandPatrn.DimPts(i).Orient = DimMod.H
                LandPatrn.DimPts(i).Value = "H"

                i = Artwork.GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(i)
                LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
                LandPatrn.DimPts(i).View = DimMod.Side
                ' h spans X from 0 to h2.max; its Offset is DimMod.Dn added twice where H uses it
                ' once.
                LandPatrn.DimPts(i).PtA.X = 0
                LandPatrn.DimPts(i).PtA.Y = eY
                LandPatrn.DimPts(i).PtB.X = ThisDoc.Comp.Dimens.h2.max
                LandPatrn.DimPts(i).PtB.Y = eY + 1.25 * ThisDoc.Comp.Dimens.d2.nom
                LandPatrn.DimPts(i).Align = ThisDoc.Comp.Dimens.B.nom / 2
                LandPatrn.DimPts(i).Offset = DimMod.Dn + DimMod.Dn
                LandPatrn.DimPts(i).Extend = DimMod.Lt
                LandPatrn.DimPts(i).Orient = DimMod.H
                LandPatrn.DimPts(i).Value = "h"

                i = Artwork.GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(i)
                LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
                LandPatrn.DimPts(i).View = DimMod.Side
                ' d is a vertical dimension of length d2 at X = d2/2, centred on -Pin(1).Loc.Y,
                ' and ForceOut is set on it.
                LandPatrn.DimPts(i).PtA.X = ThisDoc.Comp.Dimens.d2.half
                LandPatrn.DimPts(i).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y - ThisDoc.Comp.Dimens.d2.half
                LandPatrn.DimPts(i).PtB.X = LandPatrn.DimPts(i).PtA.X
                LandPatrn.DimPts(i).PtB.Y = LandPatrn.DimPts(i).PtA.Y + ThisDoc.Comp.Dimens.d2.nom
                LandPatrn.DimPts(i).Align = 0
                LandPatrn.DimPts(i).Offset = DimMod.Lt
                LandPatrn.DimPts(i).Extend = DimMod.UpLt
                LandPatrn.DimPts(i).ForceOut = True
                LandPatrn.DimPts(i).Orient = DimMod.V
                LandPatrn.DimPts(i).Value = "d"

            Case Else			' Cut
                ' Cut body is seven line segments. Every entry is set to Line first, because only
                ' the endpoints are filled below.
                ReDim Poly(6)
                For i = 0 To UBound(Poly)
                    Poly(i).Type = Shape.Line.Name
                Next i

                ' bottom
                eX1 = (ThisDoc.Comp.Dimens.A.nom - LandPatrn.Dimens.Z1max) / 2
                ' The outline traced from Loc is (0,0), (0,H1), (B,H1), (B,0), (B-eX1,0),
                ' (B-eX1,K), (eX1,K), (eX1,0), then closed. That is a B by H1 block with a notch K
                ' deep between eX1 and B-eX1, where eX1 = (A.nom - Z1max)/2. For example, B=6,
                ' H1=4, K=0.5 and eX1=1 give a notch from 1 to 5. CreatePoly receives 90 here
                ' where the tab tip passes 0.
                Poly(0).Line.Endpoint.X = 0
                Poly(0).Line.Endpoint.Y = ThisDoc.Comp.Dimens.H1.max
                Poly(1).Line.Endpoint.X = ThisDoc.Comp.Dimens.B.nom
                Poly(1).Line.Endpoint.Y = Poly(0).Line.Endpoint.Y
                Poly(2).Line.Endpoint.X = Poly(1).Line.Endpoint.X
                Poly(2).Line.Endpoint.Y = 0
                Poly(3).Line.Endpoint.X = Poly(2).Line.Endpoint.X - eX1
                Poly(3).Line.Endpoint.Y = Poly(2).Line.Endpoint.Y
                Poly(4).Line.Endpoint.X = Poly(3).Line.Endpoint.X
                Poly(4).Line.Endpoint.Y = ThisDoc.Comp.Dimens.K.min
                Poly(5).Line.Endpoint.X = eX1
                Poly(5).Line.Endpoint.Y = Poly(4).Line.Endpoint.Y
                Poly(6).Line.Endpoint.X = eX1
                Poly(6).Line.Endpoint.Y = Poly(2).Line.Endpoint.Y
                Loc.Y = ThisDoc.Comp.Dimens.B.half
                Loc.X = ThisDoc.Comp.Dimens.h2.max
                i = Artwork.GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(i)
                LandPatrn.Comp(i) = Artwork.CreatePoly(LayerNumber.Comp, Loc, DimMod.Side, Poly, 0, 90, True, "", False)

                ' Four line segments shared by every lead outline in the loop below, rewritten
                ' before each use.
                iPin = ThisDoc.Comp.Pins.SigPos
                eX1 = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.H1.max
                ReDim Poly(3)
                For i = 0 To UBound(Poly)
                    Poly(i).Type = Shape.Line.Name
                Next i
                For i = 1 To ThisDoc.Comp.Pins.B
                    eY = ThisDoc.Comp.Pins.Pin(i).Loc.Y
                    Loc.Y = eY
                    ' The mirrored index counts down from SigPos here, as in the tab case.
                    iPin = ThisDoc.Comp.Pins.SigPos - i + 1
                    ' Loc.Y is the lead's lower edge; each outline rises W1.nom from there.
                    Loc.Y = eY - ThisDoc.Comp.Dimens.W1.half
                    ' A shown pin gets a pointed lead from X = h2.max + K.min. With h2=1, K=0.5
                    ' and W1=0.6 the points are (1.5, eY-0.3), (0.3, eY-0.3), (0, eY), (0.3,
                    ' eY+0.3) and (1.5, eY+0.3), then the shape closes.
                    If ThisDoc.Comp.Pins.Pin(i).bShow Then
                        eX1 = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.K.min
                        Loc.X = eX1
                        Poly(0).Line.Endpoint.X = -eX1 + ThisDoc.Comp.Dimens.W1.half
                        Poly(0).Line.Endpoint.Y = 0
                        Poly(1).Line.Endpoint.X = -eX1
                        Poly(1).Line.Endpoint.Y = ThisDoc.Comp.Dimens.W1.half
                        Poly(2).Line.Endpoint.X = Poly(0).Line.Endpoint.X
                        Poly(2).Line.Endpoint.Y = ThisDoc.Comp.Dimens.W1.nom
                        Poly(3).Line.Endpoint.X = 0
                        Poly(3).Line.Endpoint.Y = Poly(2).Line.Endpoint.Y
                        j = Artwork.GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(j)
                        LandPatrn.Comp(j) = Artwork.CreatePoly(LayerNumber.Comp, Loc, DimMod.Side, Poly, 0, 0, True, "", False)
                    ElseIf ThisDoc.Comp.Pins.Pin(iPin).bShow Then
                        eX1 = ThisDoc.Comp.Dimens.h2.max
                        Loc.X = eX1
                        Poly(0).Line.Endpoint.X = -eX1 + ThisDoc.Comp.Dimens.W1.half
                        Poly(0).Line.Endpoint.Y = 0
                        Poly(1).Line.Endpoint.X = -eX1
                        Poly(1).Line.Endpoint.Y = ThisDoc.Comp.Dimens.W1.half
                        Poly(2).Line.Endpoint.X = Poly(0).Line.Endpoint.X
                        Poly(2).Line.Endpoint.Y = ThisDoc.Comp.Dimens.W1.nom
                        Poly(3).Line.Endpoint.X = 0
                        Poly(3).Line.Endpoint.Y = Poly(2).Line.Endpoint.Y
                        j = Artwork.GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(j)
                        LandPatrn.Comp(j) = Artwork.CreatePoly(LayerNumber.Comp, Loc, DimMod.Side, Poly, 0, 0, True, "", False)
                    Else
                        ' When neither the pin nor its mirror is shown, only pins 1 and 2 still
                        ' get the full outline, and only this outline passes the string "H".
                        If i = 1 Or i = 2 Then
                            eX1 = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.K.min
                            Loc.X = eX1
                            Poly(0).Line.Endpoint.X = -eX1 + ThisDoc.Comp.Dimens.W1.half
                            Poly(0).Line.Endpoint.Y = 0
                            Poly(1).Line.Endpoint.X = -eX1
                            Poly(1).Line.Endpoint.Y = ThisDoc.Comp.Dimens.W1.half
                            Poly(2).Line.Endpoint.X = Poly(0).Line.Endpoint.X
                            Poly(2).Line.Endpoint.Y = ThisDoc.Comp.Dimens.W1.nom
                            Poly(3).Line.Endpoint.X = 0
                            Poly(3).Line.Endpoint.Y = Poly(2).Line.Endpoint.Y
                            j = Artwork.GetCompArtSize()
                            ReDim Preserve LandPatrn.Comp(j)
                            LandPatrn.Comp(j) = Artwork.CreatePoly(LayerNumber.Comp, Loc, DimMod.Side, Poly, 0, 0, True, "H", False)
                        End If
                        ' Every lead without a pointed outline of its own gets a vertical line at
                        ' X = h2.max, running down W1 from its top edge.
                        Loc.X = ThisDoc.Comp.Dimens.h2.max
                        Loc.Y = eY + ThisDoc.Comp.Dimens.W1.half
                        eLoc.X = 0
                        eLoc.Y = -ThisDoc.Comp.Dimens.W1.nom
                        j = Artwork.GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(j)
                        LandPatrn.Comp(j) = Artwork.CreateLine(LayerNumber.Comp, Loc, DimMod.Side, eLoc, 0, "")
                    End If

                    ' End caps are horizontal lines from X = h2.max + K.min leftward by K.min: at
                    ' the top edge of pin 1 and the bottom edge of the last pin. With Pins.B = 1
                    ' only the top cap is drawn, because the i = 1 branch wins.
                    If i = 1 Or i = ThisDoc.Comp.Pins.B Then
                        Loc.X = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.K.min
                        If i = 1 Then
                            Loc.Y = eY + ThisDoc.Comp.Dimens.W1.half
                        Else
                            Loc.Y = eY - ThisDoc.Comp.Dimens.W1.half
                        End If
                        eLoc.X = -ThisDoc.Comp.Dimens.K.min
                        eLoc.Y = 0
                        j = Artwork.GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(j)
                        LandPatrn.Comp(j) = Artwork.CreateLine(LayerNumber.Comp, Loc, DimMod.Side, eLoc, 0, "")
                    End If

                    ' The gap line runs from this lead's lower edge down Pitch - W1, which meets
                    ' the next lead's top edge when pins step down by Pitch. For example, Pitch
                    ' 2.54 and W1 0.6 give 1.94. The last lead has no line below it.
                    If i < ThisDoc.Comp.Pins.B Then
                        Loc.X = ThisDoc.Comp.Dimens.h2.max
                        Loc.Y = eY - ThisDoc.Comp.Dimens.W1.half
                        eLoc.X = 0
                        eLoc.Y = -(ThisDoc.Comp.Dimens.Pitch - ThisDoc.Comp.Dimens.W1.nom)
                        j = Artwork.GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(j)
                        LandPatrn.Comp(j) = Artwork.CreateLine(LayerNumber.Comp, Loc, DimMod.Side, eLoc, 0, "")
                    End If
                    iPin = iPin - 1
                Next i

                ' In the cut style the B dimension sits at X = h2.max + H1.max, not d2 inside it
                ' as in the tab style.
                eX1 = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.H1.max
                eY = ThisDoc.Comp.Dimens.B.nom / 2
                i = Artwork.GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(i)
                LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
                LandPatrn.DimPts(i).View = DimMod.Side
                LandPatrn.DimPts(i).PtA.X = eX1
                LandPatrn.DimPts(i).PtA.Y = -eY
                LandPatrn.DimPts(i).PtB.X = eX1
                LandPatrn.DimPts(i).PtB.Y = eY
                LandPatrn.DimPts(i).Align = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.H1.max
                LandPatrn.DimPts(i).Offset = DimMod.Rt
                LandPatrn.DimPts(i).Extend = DimMod.UpLt
                LandPatrn.DimPts(i).Orient = DimMod.V
                LandPatrn.DimPts(i).Value = "B"

                i = Artwork.GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(i)
                LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
                LandPatrn.DimPts(i).View = DimMod.Side
                ' W mirrors the d dimension: a vertical span of W1.nom at X = W1/2, centred on
                ' -Pin(1).Loc.Y.
                LandPatrn.DimPts(i).PtA.X = ThisDoc.Comp.Dimens.W1.half
                LandPatrn.DimPts(i).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y - ThisDoc.Comp.Dimens.W1.half
                LandPatrn.DimPts(i).PtB.X = LandPatrn.DimPts(i).PtA.X
                LandPatrn.DimPts(i).PtB.Y = LandPatrn.DimPts(i).PtA.Y + ThisDoc.Comp.Dimens.W1.nom
                LandPatrn.DimPts(i).Align = 0
                LandPatrn.DimPts(i).Offset = DimMod.Lt
                LandPatrn.DimPts(i).Extend = DimMod.UpLt
                LandPatrn.DimPts(i).ForceOut = True
                LandPatrn.DimPts(i).Orient = DimMod.V
                LandPatrn.DimPts(i).Value = "W"
        End Select

        ' P
        If ThisDoc.Comp.Pins.SigPos >= 4 Then
            ' Runs after either style. The P dimension is vertical at X = 0 between -Pin(1).Loc.Y
            ' and -Pin(2).Loc.Y, so pins 1 and 2 must exist.
            eX1 = 0
            i = Artwork.GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(i)
            LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(i).View = DimMod.Side
            LandPatrn.DimPts(i).PtA.X = eX1
            LandPatrn.DimPts(i).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y
            LandPatrn.DimPts(i).PtB.X = eX1
            LandPatrn.DimPts(i).PtB.Y = -ThisDoc.Comp.Pins.Pin(2).Loc.Y
            LandPatrn.DimPts(i).Align = eX1
            LandPatrn.DimPts(i).Offset = DimMod.Lt + DimMod.Lt
            LandPatrn.DimPts(i).Extend = DimMod.DnLt
            LandPatrn.DimPts(i).ForceOut = True
            LandPatrn.DimPts(i).Orient = DimMod.V
            LandPatrn.DimPts(i).Value = "P"
        End If
    End Sub
#End Region
End Module
