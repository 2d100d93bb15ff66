' Builds the front view of a quad package's first row of leads: body outline, lead shapes and
' connecting lines are appended to LandPatrn.Comp, and dimension records to LandPatrn.DimPts.
' ThisDoc.Calctype picks the body shape: a flat rectangle with pads and pullback marks for QFN, a
' rectangle for CQFP, and a notched polygon for the other types. PLC then gets J-leads and the
' other non-QFN types get gullwings, followed by per-pin lead shapes. Every type ends with the
' same A, H and T (or A2/2) dimensions. Pt, Size, bend and Radius are scratch values reused from
' step to step, so a value left by one step feeds the next.
Option Strict Off
Option Explicit On

Partial Module ModuleQuadCalc
	
	''' <summary>
	''' Each element is appended the same way: take the index returned by GetCompArtSize or
	''' GetDimArtSize, grow the array with ReDim Preserve so it holds that index, then write the
	''' element there.
	''' </summary>
	Private Sub AddQCompFront()

		' This procedure adds data to the Quad Comp variable
		' this for QFPs and QFNs only

		Dim j As Integer
		Dim i As Integer
		Dim k As Integer

		Dim bend As Double
        Dim Pt As LPCore.Data.Structures.sLoc

		Dim ShoulderLead As Double

        Dim sq As LPCore.Data.Structures.sLoc
        Dim Size As LPCore.Data.Structures.sRect
        Dim Ply As LPCore.Data.Structures.sPlySgmnt(), rad As Double, Height As Double
        ' Ro is the height of the notch band in the polygon body. Radius starts at Ro/2 so that
        ' two Radius cuts plus one Ro band keep the body's full height. Later Radius is reused as
        ' a plain Y offset for the A dimension.
        Dim Ro As Double = 0.2
        Dim Radius As Double = Ro / 2
        Dim AsBd As Double, BsBd As Double

		' add pin lead segments to front part

		ShoulderLead = -1

        ' The QFN body sits from Y=0 up to H1.max, because its centre is placed at half its
        ' height.
        If ThisDoc.Calctype = CompType.QFN Then

            ' front part
            ' pullback feature ;
            ' Lit
            Size.size.H = ThisDoc.Comp.Dimens.H1.max
            Size.size.W = ThisDoc.Comp.Dimens.A.nom
            Pt.X = 0
            Pt.Y = Size.size.H / 2
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = Artwork.CreateRect(LayerNumber.Comp, Pt, DimMod.Front, Size)

            ' pad
            Size.size.H = 0.1
            Size.size.W = ThisDoc.Comp.Dimens.W1.nom
            Pt.Y = Size.size.H / 2
            ' Pins B+1 to B+A are the row drawn here, so k starts at Pins.B and is stepped before
            ' each use.
            k = ThisDoc.Comp.Pins.B
            For j = 1 To ThisDoc.Comp.Pins.A
                k = k + 1
                Pt.X = ThisDoc.Comp.Pins.Pin(k).Loc.X
                ' With a pullback, every pad in the row is drawn, passing "H". Otherwise only pins
                ' with bShow set are drawn.
                If ThisDoc.Comp.Misc.PullBack Then
                    i = GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(i)
                    LandPatrn.Comp(i) = Artwork.CreateRect(LayerNumber.Comp, Pt, DimMod.Front, Size, , "H")
                Else
                    If ThisDoc.Comp.Pins.Pin(k).bShow Then
                        i = GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(i)
                        LandPatrn.Comp(i) = Artwork.CreateRect(LayerNumber.Comp, Pt, DimMod.Front, Size, )
                    End If
                End If
            Next j


            ' add pullback note to quad
            bend = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.T1.nom) / 2
            ' Pt.Y and the 0.1 height are still those of the pads. The two T1-wide marks are
            ' centred at ±(L1-T1)/2, which puts their outer edges at ±L1/2. For example, L1=5 and
            ' T1=0.4 give centres at ±2.3, spanning 2.1 to 2.5.
            Size.size.W = ThisDoc.Comp.Dimens.T1.nom
            Pt.X = -bend
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = Artwork.CreateRect(LayerNumber.Comp, Pt, DimMod.Front, Size, 0, "H")

            Pt.X = bend
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = Artwork.CreateRect(LayerNumber.Comp, Pt, DimMod.Front, Size, 0, "H")

            bend = ThisDoc.Comp.Dimens.L1.nom / 2
            ' add pullback dimension
            i = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(i)

            LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(i).View = "F"
            ' make dimension length its pullback + face T1 which fits lead contact
            LandPatrn.DimPts(i).PtA.X = bend
            LandPatrn.DimPts(i).PtA.Y = 0

            ' The pullback dimension runs outward from the body edge at L1/2 by Dimens.PullBack,
            ' along Y=0.
            LandPatrn.DimPts(i).PtB.X = bend + ThisDoc.Comp.Dimens.PullBack
            LandPatrn.DimPts(i).PtB.Y = 0

            LandPatrn.DimPts(i).Align = 0
            LandPatrn.DimPts(i).Offset = DimMod.Dn
            LandPatrn.DimPts(i).Extend = DimMod.Rt
            LandPatrn.DimPts(i).Orient = DimMod.H
            LandPatrn.DimPts(i).Value = "PB"
            ' Radius becomes H1.max so the shared A dimension below sits at -H1.max for QFN.
            Radius = ThisDoc.Comp.Dimens.H1.max
        Else

            ' The CQFP body rectangle spans from K.min up to H1.max, centred between them.
            If ThisDoc.Calctype = CompType.CQFP Then
                Pt.X = 0
                Pt.Y = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2
                Size.size.H = ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min
                Size.size.W = ThisDoc.Comp.Dimens.A.nom

                i = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(i)
                LandPatrn.Comp(i) = Artwork.CreateRect(LayerNumber.Comp, Pt, DimMod.Front, Size, )
            Else
                ' The polygon is anchored at the left edge of the first lead in this row, at the
                ' height K.min. The X endpoints are built from -Pt.X.
                Pt.Y = ThisDoc.Comp.Dimens.K.min
                Pt.X = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.B + 1).Loc.X - ThisDoc.Comp.Dimens.W1.nom / 2

                ' Draw polygon
                ReDim Ply(8)
                For j = 0 To 8
                    Ply(j).Type = Shape.Line.Name
                Next j
                ' Height plus the 0.2 Ro band plus Height again gives H1.max-K.min, because
                ' 2*Radius equals Ro. For example, H1=1.6 and K=0.05 give Height=0.675, and the
                ' top comes to 1.55.
                Height = (ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min) / 2 - Radius
                ' bend is how far each side steps out at mid-height, from width AatK to width
                ' A.nom.
                bend = (ThisDoc.Comp.Dimens.A.nom - AatK) / 2

                Ply(0).Line.Endpoint.Y = 0
                Ply(0).Line.Endpoint.X = -AatK / 2 - Pt.X
                Ply(1).Line.Endpoint.Y = Height
                Ply(1).Line.Endpoint.X = Ply(0).Line.Endpoint.X - bend
                Ply(2).Line.Endpoint.Y = Ply(1).Line.Endpoint.Y + Ro
                Ply(2).Line.Endpoint.X = Ply(1).Line.Endpoint.X

                Ply(3).Line.Endpoint.Y = Ply(2).Line.Endpoint.Y + Height
                Ply(3).Line.Endpoint.X = Ply(0).Line.Endpoint.X
                Ply(4).Line.Endpoint.Y = Ply(3).Line.Endpoint.Y
                Ply(4).Line.Endpoint.X = Ply(3).Line.Endpoint.X + AatK
                Ply(5).Line.Endpoint.Y = Ply(2).Line.Endpoint.Y
                Ply(5).Line.Endpoint.X = Ply(4).Line.Endpoint.X + bend

                Ply(6).Line.Endpoint.Y = Ply(1).Line.Endpoint.Y
                Ply(6).Line.Endpoint.X = Ply(5).Line.Endpoint.X
                Ply(7).Line.Endpoint.Y = Ply(0).Line.Endpoint.Y
                Ply(7).Line.Endpoint.X = Ply(6).Line.Endpoint.X - bend
                Ply(8).Line.Endpoint.Y = Ply(0).Line.Endpoint.Y
                Ply(8).Line.Endpoint.X = Ply(7).Line.Endpoint.X + Ply(0).Line.Endpoint.X

                i = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(i)
                LandPatrn.Comp(i) = Artwork.CreatePoly(LayerNumber.Comp, Pt, DimMod.Front, Ply, , , False)
            End If
            '.. rect end

            ' end add pin lead segments to front part;
            '////////////////////////////////////////

            ' draw pins - quads
            ' Product In lead

            ' change the left/right rectangles to Profile lines - 1/25/05
            Size.size.H = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2 + (Radius)

            ' Size.size.H is mid-body height plus 0.1. It is passed as the lead height to AddJLead
            ' or AddGullwing.
            Select Case ThisDoc.Calctype
                Case CompType.PLC

                    Pt.X = -(ThisDoc.Comp.Dimens.A.nom / 2)
                    Pt.Y = Size.size.H

                    ' The J-leads are placed at the body edges ±A/2. The right-hand call passes
                    ' True as its fourth argument.
                    AddJLead(Pt, Size.size.H)

                    Pt.X = -Pt.X
                    AddJLead(Pt, Size.size.H, , True)

                Case Else

                    Pt.X = -(ThisDoc.Comp.Dimens.L1.nom / 2)
                    Pt.Y = 0
                    ' Gullwings start at ±L1/2 on Y=0. Their width is how far the leads reach past
                    ' the body on each side.
                    Size.size.W = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.A.nom) / 2
                    AddGullwing(Pt, Size, , False)

                    Pt.X = -Pt.X
                    AddGullwing(Pt, Size, , True)

                    ' The K dimension runs vertically from (AatK/2, -K.min) to the lead tip at
                    ' (L1/2, 0).
                    bend = AatK / 2
                    rad = -ThisDoc.Comp.Dimens.K.min

                    'dimension
                    'A1
                    i = GetDimArtSize()
                    ReDim Preserve LandPatrn.DimPts(i)

                    LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
                    LandPatrn.DimPts(i).View = DimMod.Front
                    LandPatrn.DimPts(i).PtA.X = bend
                    LandPatrn.DimPts(i).PtA.Y = rad

                    bend = ThisDoc.Comp.Dimens.L1.nom / 2

                    LandPatrn.DimPts(i).PtB.X = bend
                    LandPatrn.DimPts(i).PtB.Y = 0

                    LandPatrn.DimPts(i).Align = bend
                    LandPatrn.DimPts(i).Offset = DimMod.Rt
                    LandPatrn.DimPts(i).Extend = DimMod.UpRt
                    LandPatrn.DimPts(i).Orient = DimMod.V
                    LandPatrn.DimPts(i).Value = "K"

            End Select

            '///////////////////////////////////////

            ' add pin leads to front part for glued pin in plugs
            ' Lit
            Size.size.H = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2 + 0.1
            Size.size.W = ThisDoc.Comp.Dimens.W1.nom
            k = ThisDoc.Comp.Pins.B
            ' bend is now the gap between neighbouring leads. For example, a pitch of 0.5 and a W1
            ' of 0.22 leave 0.28.
            bend = LandPatrn.Dimens.Pitch - ThisDoc.Comp.Dimens.W1.nom
            For j = 1 To ThisDoc.Comp.Pins.A
                k = k + 1
                Pt.X = ThisDoc.Comp.Pins.Pin(k).Loc.X
                ' A shown pin gets a rectangle from Y=0 up to Size.size.H, plus a W1-wide line at
                ' Y=Ro unless the type is PLC. A hidden pin gets only a W1-wide line at K.min.
                ' Both draw from the lead's right edge toward the left.
                If ThisDoc.Comp.Pins.Pin(k).bShow Then
                    Pt.Y = Size.size.H / 2
                    i = GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(i)
                    LandPatrn.Comp(i) = Artwork.CreateRect(LayerNumber.Comp, Pt, DimMod.Front, Size, )
                    Pt.Y = Ro
                    If ShoulderLead = -1 Then
                        ShoulderLead = -Pt.X
                    End If

                    Pt.X = Pt.X + ThisDoc.Comp.Dimens.W1.nom / 2
                    sq.Y = 0
                    sq.X = -ThisDoc.Comp.Dimens.W1.nom
                    If Not ThisDoc.Calctype = CompType.PLC Then
                        i = GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(i)
                        LandPatrn.Comp(i) = Artwork.CreateLine(LayerNumber.Comp, Pt, DimMod.Front, sq, )
                    End If

                Else
                    Pt.Y = ThisDoc.Comp.Dimens.K.min
                    Pt.X = Pt.X + ThisDoc.Comp.Dimens.W1.nom / 2
                    sq.X = -ThisDoc.Comp.Dimens.W1.nom
                    sq.Y = 0

                    i = GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(i)
                    LandPatrn.Comp(i) = Artwork.CreateLine(LayerNumber.Comp, Pt, DimMod.Front, sq, )
                End If

                ' Every pin except the last gets a line at K.min from its right edge across the
                ' gap to the next lead. It relies on Pt.X already having been moved to the right
                ' edge.
                If j < ThisDoc.Comp.Pins.A Then
                    Pt.Y = ThisDoc.Comp.Dimens.K.min
                    sq.Y = 0
                    sq.X = bend

                    i = GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(i)
                    LandPatrn.Comp(i) = Artwork.CreateLine(LayerNumber.Comp, Pt, DimMod.Front, sq, )
                End If
            Next j

            ' Radius is set to the Y offset used by the A dimension below: H1.max for CQFP, and
            ' mid-body plus Ro for the other non-QFN types.
            If ThisDoc.Calctype = CompType.CQFP Then
                Radius = ThisDoc.Comp.Dimens.H1.max
            Else
                Radius = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2 + Ro
            End If
            '' end add pins to front part for glued pins in plug comps
        End If

        'add dimension A body size ; A
        bend = ThisDoc.Comp.Dimens.A.nom / 2
        ' The body-width dimension A spans -A/2 to A/2 at -Radius, so its height depends on which
        ' branch ran above.
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)

        LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(i).View = "F"
        LandPatrn.DimPts(i).PtA.X = -bend
        LandPatrn.DimPts(i).PtA.Y = -Radius

        LandPatrn.DimPts(i).PtB.X = bend
        LandPatrn.DimPts(i).PtB.Y = -Radius

        LandPatrn.DimPts(i).Align = -ThisDoc.Comp.Dimens.H1.max
        LandPatrn.DimPts(i).Offset = DimMod.Up
        LandPatrn.DimPts(i).Extend = DimMod.Rt
        LandPatrn.DimPts(i).Orient = DimMod.H
        LandPatrn.DimPts(i).Value = "A"

        ' add dimension ; A1 all types above and below are pretty much alike
        bend = AatK / 2
        ' The H dimension runs from (-AatK/2, -H1.max) to a point on Y=0. That point's X (BsBd)
        ' and the Align value (AsBd) depend on the type.
        Radius = ThisDoc.Comp.Dimens.H1.max
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)

        LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(i).View = DimMod.Front
        LandPatrn.DimPts(i).PtA.X = -bend
        LandPatrn.DimPts(i).PtA.Y = -Radius

        ' For PLC, the lower point sits Ro inside the inner edge of the T1 contact, at
        ' -(L1-T1)/2-Ro, while Align uses -L1/2. QFN uses the body edge -A/2 for both, and the
        ' other types use the lead tip -L1/2.
        If ThisDoc.Calctype = CompType.PLC Then
            AsBd = -ThisDoc.Comp.Dimens.L1.nom / 2
            BsBd = -((ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.T1.nom) / 2) - Ro
        Else
            If ThisDoc.Calctype = CompType.QFN Then
                AsBd = -ThisDoc.Comp.Dimens.A.nom / 2
                BsBd = AsBd
            Else
                AsBd = -ThisDoc.Comp.Dimens.L1.nom / 2
                BsBd = AsBd
            End If
        End If

        LandPatrn.DimPts(i).PtB.X = BsBd
        LandPatrn.DimPts(i).PtB.Y = 0

        LandPatrn.DimPts(i).Align = AsBd
        LandPatrn.DimPts(i).Offset = DimMod.Lt
        LandPatrn.DimPts(i).Extend = DimMod.UpLt
        LandPatrn.DimPts(i).Orient = DimMod.V
        LandPatrn.DimPts(i).Value = "H"

        ' add dimension A2 or T
        ' PB condition pos 2 on Quad dimension
        Radius = 0
        ' The last dimension lies on Y=0. For PLC it is A2/2, measured from X=0. For the other
        ' types it is the T1 contact length, measured from the left lead tip at -L1/2.
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        If ThisDoc.Calctype = CompType.PLC Then

            bend = 0
            LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(i).View = DimMod.Front
            LandPatrn.DimPts(i).PtA.X = bend
            LandPatrn.DimPts(i).PtA.Y = Radius

            LandPatrn.DimPts(i).PtB.X = LandPatrn.DimPts(i).PtA.X + ThisDoc.Comp.Dimens.A2.half
            LandPatrn.DimPts(i).PtB.Y = Radius

            LandPatrn.DimPts(i).Align = Radius
            LandPatrn.DimPts(i).Offset = DimMod.Dn
            LandPatrn.DimPts(i).Extend = DimMod.Rt
            LandPatrn.DimPts(i).Orient = DimMod.H
            LandPatrn.DimPts(i).Value = "A2/2"
        Else
            bend = -ThisDoc.Comp.Dimens.L1.nom / 2

            LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(i).View = DimMod.Front
            LandPatrn.DimPts(i).PtA.X = bend
            LandPatrn.DimPts(i).PtA.Y = Radius

            LandPatrn.DimPts(i).PtB.X = bend + ThisDoc.Comp.Dimens.T1.nom
            LandPatrn.DimPts(i).PtB.Y = Radius

            LandPatrn.DimPts(i).Align = 0
            LandPatrn.DimPts(i).Offset = DimMod.Dn
            LandPatrn.DimPts(i).Extend = DimMod.Lt
            LandPatrn.DimPts(i).Orient = DimMod.H
            LandPatrn.DimPts(i).Value = "T"

        End If

    End Sub
    
End Module
