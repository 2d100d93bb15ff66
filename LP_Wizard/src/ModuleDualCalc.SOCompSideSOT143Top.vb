' Builds the component drawings for a land pattern: a side view of SO-style packages and a top
' view of a SOT143-style package. Both routines read package dimensions and pins from the
' module-level ThisDoc, along with the BatK and AatK values. They append outline shapes to
' LandPatrn.Comp and dimension callouts to LandPatrn.DimPts. Each append asks GetCompArtSize or
' GetDimArtSize for the next index, then grows the array with ReDim Preserve before writing to it,
' so that order of calls must be kept. The side view picks its outline by ThisDoc.Calctype; the
' top view places each lead by the sign of its land pattern pad's X.
Imports LPCore
Imports LPCore.Data.Structures

Partial Module ModuleDualCalc

#Region " PRIVATE DECLARATIONS "

#End Region

#Region " PRIVATE FUNCTIONS - Adds, Copes "

    '*******************************************************************
    'Procedure:	    AddSOCompSide
    'Purpose:	    Add part of SO component to land pattern (side view)
    'Inputs:
    'Outputs:
    'Note:
    '*******************************************************************

    Private Sub AddSOCompSide()
        Dim iArt As Integer
        Dim i As Integer
        ' Becomes True once a pin has been used to set WID, so WID holds the first such pin's
        ' negated Y.
        Dim i1stPin As Boolean
        Dim bLeads As Boolean = False
        Dim Loc As sLoc
        Dim Loc1stPin As sLoc
        Dim CompDim As sRect
        ' Y centre of the first recorded lead, with the sign flipped. It stays 0 if no pin sets
        ' it, and it positions the final W dimension.
        Dim WID As Double
        Dim Poly() As sPlySgmnt
        Dim Radius As Double ' rounding radius of notch at Corner 1
        Dim HalfRad As Double ' half of Corner radius
        Dim Dim1 As Double 'temperary place holder for Dimen (first dimension)
        Dim Dim2 As Double 'temperary place holder for Dimen (second dimension)

        ' Width of the flat at the widest point of the non-CFP body outline; HalfRad is taken off
        ' each sloped half so the total X span stays H1.max - K.min.
        Radius = 0.2 'rounding radius
        HalfRad = Radius / 2

        ' SON draws a plain rectangle body with thin lead stubs; every other type gets a polyline
        ' body plus full-width leads and the gap lines between them.
        If ThisDoc.Calctype = CompType.SON Then
            'define whole part
            Loc.X = ThisDoc.Comp.Dimens.H1.max / 2.0#
            Loc.Y = 0.0#
            CompDim.size.H = ThisDoc.Comp.Dimens.B.nom
            CompDim.size.W = ThisDoc.Comp.Dimens.H1.max
            iArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArt)
            ' Body is H1.max wide (X) and B.nom tall (Y).
            LandPatrn.Comp(iArt) = CreateRect(LPCore.LayerNumber.Comp, Loc, DimMod.Side, CompDim)
            ' Each SON lead is a 0.1-wide stub at the body's left edge, centred at X = 0.05 and
            ' W1.nom tall.
            CompDim.size.W = 0.1
            CompDim.size.H = ThisDoc.Comp.Dimens.W1.nom

            For i = 1 To ThisDoc.Comp.Pins.B
                'define all leads shoulder
                Loc.Y = ThisDoc.Comp.Pins.Pin(i).Loc.Y
                Loc.X = CompDim.size.W / 2.0#
                If i1stPin = False Then
                    i1stPin = True
                    WID = -Loc.Y
                End If

                ' With PullBack set, every pin is drawn with the extra "H" argument, whether or
                ' not it is shown; otherwise only shown pins are drawn.
                If ThisDoc.Comp.Misc.PullBack Then
                    iArt = GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(iArt)
                    LandPatrn.Comp(iArt) = CreateRect(LPCore.LayerNumber.Comp, Loc, DimMod.Side, CompDim, 0.0#, "H")
                Else
                    If ThisDoc.Comp.Pins.Pin(i).bShow = True Then
                        iArt = GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(iArt)
                        LandPatrn.Comp(iArt) = CreateRect(LPCore.LayerNumber.Comp, Loc, DimMod.Side, CompDim)
                    End If
                End If

            Next i
            ' X where the B (body thickness) dimension is placed below.
            Dim1 = ThisDoc.Comp.Dimens.H1.max 'and size of body
        Else
            'CFP, SOJ and SOT223
            Loc.X = ThisDoc.Comp.Dimens.K.min
            Loc.Y = -ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.B).Loc.Y + (ThisDoc.Comp.Dimens.W1.nom / 2) 'from bottom pin
            ' CFP gets a five-point outline; every other type gets a nine-point outline that is
            ' BatK tall at its ends and B.nom tall in the middle.
            If ThisDoc.Calctype = CompType.CFP Then
                ReDim Poly(4)
                For i = 0 To 4
                    Poly(i).Type = Shape.Line.Name
                Next
                Poly(0).Line.Endpoint.X = 0.0#
                ' First point is offset from the origin so the outline lies at BatK/2 in absolute
                ' Y.
                Poly(0).Line.Endpoint.Y = BatK / 2 - Loc.Y
                Poly(1).Line.Endpoint.X = ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min
                Poly(1).Line.Endpoint.Y = Poly(0).Line.Endpoint.Y
                Poly(2).Line.Endpoint.X = Poly(1).Line.Endpoint.X
                Poly(2).Line.Endpoint.Y = Poly(1).Line.Endpoint.Y - ThisDoc.Comp.Dimens.B.nom
                Poly(3).Line.Endpoint.X = 0.0#
                Poly(3).Line.Endpoint.Y = Poly(2).Line.Endpoint.Y
                Poly(4).Line.Endpoint.X = 0.0#
                Poly(4).Line.Endpoint.Y = Poly(3).Line.Endpoint.Y + Poly(0).Line.Endpoint.Y
                Dim1 = ThisDoc.Comp.Dimens.H1.max 'and size of body
            Else
                ReDim Poly(8)
                For i = 0 To 8
                    Poly(i).Type = Shape.Line.Name
                Next
                ' Dim1 is the X run of each sloped half and Dim2 is how far B.nom exceeds BatK on
                ' each side. Example: H1.max = 3, K.min = 0.1 gives Dim1 = 1.45 - 0.1 = 1.35, so
                ' the span is 1.35 + 0.2 + 1.35 = 2.9 = H1.max - K.min.
                Dim1 = ((ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min) / 2) - HalfRad
                Dim2 = (ThisDoc.Comp.Dimens.B.nom - BatK) / 2

                Poly(0).Line.Endpoint.X = 0.0#
                Poly(0).Line.Endpoint.Y = BatK / 2 - Loc.Y

                Poly(1).Line.Endpoint.X = Dim1
                Poly(1).Line.Endpoint.Y = Poly(0).Line.Endpoint.Y + Dim2

                ' Flat segment of length Radius at the widest part of the body.
                Poly(2).Line.Endpoint.X = Poly(1).Line.Endpoint.X + Radius
                Poly(2).Line.Endpoint.Y = Poly(1).Line.Endpoint.Y

                Poly(3).Line.Endpoint.X = Poly(2).Line.Endpoint.X + Dim1
                Poly(3).Line.Endpoint.Y = Poly(0).Line.Endpoint.Y

                Poly(4).Line.Endpoint.X = Poly(3).Line.Endpoint.X
                ' Far end is BatK tall; the following points mirror the upper half back to X = 0.
                Poly(4).Line.Endpoint.Y = Poly(3).Line.Endpoint.Y - BatK

                Poly(5).Line.Endpoint.X = Poly(2).Line.Endpoint.X
                Poly(5).Line.Endpoint.Y = Poly(4).Line.Endpoint.Y - Dim2

                Poly(6).Line.Endpoint.X = Poly(1).Line.Endpoint.X
                Poly(6).Line.Endpoint.Y = Poly(5).Line.Endpoint.Y

                Poly(7).Line.Endpoint.X = Poly(0).Line.Endpoint.X
                Poly(7).Line.Endpoint.Y = Poly(6).Line.Endpoint.Y + Dim2

                Poly(8).Line.Endpoint.X = Poly(0).Line.Endpoint.X
                Poly(8).Line.Endpoint.Y = Poly(7).Line.Endpoint.Y + Poly(0).Line.Endpoint.Y
                ' Dim1 is reused as the X of the B dimension. With the numbers above it is (3 +
                ' 0.1)/2 + 0.2 = 1.75.
                Dim1 = ((ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2) + Radius 'and size of body
            End If

            iArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArt)
            LandPatrn.Comp(iArt) = CreatePoly(LPCore.LayerNumber.Comp, Loc, DimMod.Side, Poly)

            ' Lead rectangles are centred at half this width, so each lead starts at X = 0. Dim2
            ' becomes the gap between neighbouring leads.
            CompDim.size.W = ((ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2) + HalfRad ' and width of pin of lead
            CompDim.size.H = ThisDoc.Comp.Dimens.W1.nom
            Dim2 = ThisDoc.Comp.Dimens.Pitch - ThisDoc.Comp.Dimens.W1.nom
            For i = 1 To ThisDoc.Comp.Pins.B
                Loc.Y = ThisDoc.Comp.Pins.Pin(i).Loc.Y

                If ThisDoc.Comp.Pins.Pin(i).bShow = True Then
                    Loc.X = CompDim.size.W / 2.0#
                    iArt = GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(iArt)
                    LandPatrn.Comp(iArt) = CreateRect(LPCore.LayerNumber.Comp, Loc, DimMod.Side, CompDim)
                    Loc.X = Radius
                    ' WID is taken before Loc.Y is shifted, so it records the lead centre rather
                    ' than its edge.
                    If i1stPin = False Then
                        i1stPin = True
                        WID = -Loc.Y
                    End If
                    ' Every branch below leaves Loc.Y at the lead's lower edge, which is where the
                    ' gap line at the end of the loop starts.
                    Loc.Y = Loc.Y - (ThisDoc.Comp.Dimens.W1.nom / 2) 'change to lowest line, as start line for 1st pin
                    Loc1stPin.X = 0.0#
                    Loc1stPin.Y = ThisDoc.Comp.Dimens.W1.nom

                    ' SOJ leads get no vertical line at X = Radius.
                    If ThisDoc.Calctype <> CompType.SOJ Then
                        iArt = GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(iArt)
                        LandPatrn.Comp(iArt) = CreateLine(LPCore.LayerNumber.Comp, Loc, DimMod.Side, Loc1stPin)
                    End If
                Else

                    ' Hidden pins 1 and 2 still get a lead rectangle, drawn with the "H" argument,
                    ' and can set WID. Other hidden pins get only a vertical line at X = K.min.
                    If i = 1 Or i = 2 Then
                        Loc.X = CompDim.size.W / 2.0#
                        iArt = GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(iArt)
                        LandPatrn.Comp(iArt) = CreateRect(LPCore.LayerNumber.Comp, Loc, DimMod.Side, CompDim, 0.0#, "H")
                        If i1stPin = False Then
                            i1stPin = True
                            WID = -Loc.Y
                        End If
                        Loc.Y = Loc.Y - (ThisDoc.Comp.Dimens.W1.nom / 2) 'change to lowest line, as start line for 1st pin

                    Else
                        Loc.X = ThisDoc.Comp.Dimens.K.min
                        Loc.Y = Loc.Y - (ThisDoc.Comp.Dimens.W1.nom / 2) 'change to lowest line, as start line for 1st pin
                        Loc1stPin.X = 0.0#
                        Loc1stPin.Y = ThisDoc.Comp.Dimens.W1.nom
                        iArt = GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(iArt)
                        LandPatrn.Comp(iArt) = CreateLine(LPCore.LayerNumber.Comp, Loc, DimMod.Side, Loc1stPin)
                    End If

                End If

                ' A gap line of length Pitch - W1.nom is drawn below every lead except the last.
                ' Loc1stPin.X is 0 here, either from the earlier assignment or from its default.
                If i < ThisDoc.Comp.Pins.B Then 'do not draw last line
                    Loc.X = ThisDoc.Comp.Dimens.K.min
                    ' Example: Pitch = 0.95, W1.nom = 0.4 gives a 0.55 segment downward.
                    Loc1stPin.Y = -Dim2
                    iArt = GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(iArt)
                    LandPatrn.Comp(iArt) = CreateLine(LPCore.LayerNumber.Comp, Loc, DimMod.Side, Loc1stPin)
                End If
            Next i
        End If

        '---------->>>PACKAGE HEIGHT (BODY THICKNESS)
        ' B, Pitch and W1
        Dim2 = ThisDoc.Comp.Dimens.B.nom / 2
        ' B spans -B.nom/2 to +B.nom/2 at X = Dim1, aligned to H1.max and offset to the right.
        iArt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iArt)
        LandPatrn.DimPts(iArt).iLyr = LPCore.LayerNumber.Comp
        LandPatrn.DimPts(iArt).View = DimMod.Side
        LandPatrn.DimPts(iArt).PtA.X = Dim1
        LandPatrn.DimPts(iArt).PtA.Y = -Dim2
        LandPatrn.DimPts(iArt).PtB.X = Dim1
        LandPatrn.DimPts(iArt).PtB.Y = Dim2
        LandPatrn.DimPts(iArt).Align = ThisDoc.Comp.Dimens.H1.max
        LandPatrn.DimPts(iArt).Offset = DimMod.Rt
        LandPatrn.DimPts(iArt).Extend = DimMod.UpRt
        LandPatrn.DimPts(iArt).Orient = DimMod.V
        LandPatrn.DimPts(iArt).Value = "B"
        ' Pitch dimension between pins 1 and 2 is added only for types other than SOD, and only
        ' when SigPos is at least 4. The pin Y values are negated in the same way as WID.
        If ThisDoc.Calctype <> CompType.SOD Then
            If ThisDoc.Comp.Pins.SigPos >= 4 Then
                Dim1 = 0.0#
                iArt = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(iArt)
                LandPatrn.DimPts(iArt).iLyr = LPCore.LayerNumber.Comp
                LandPatrn.DimPts(iArt).View = DimMod.Side
                LandPatrn.DimPts(iArt).PtA.X = Dim1
                LandPatrn.DimPts(iArt).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y
                LandPatrn.DimPts(iArt).PtB.X = Dim1
                LandPatrn.DimPts(iArt).PtB.Y = -ThisDoc.Comp.Pins.Pin(2).Loc.Y
                LandPatrn.DimPts(iArt).Align = Dim1
                LandPatrn.DimPts(iArt).Offset = DimMod.Lt + DimMod.Lt
                LandPatrn.DimPts(iArt).Extend = DimMod.DnLt
                LandPatrn.DimPts(iArt).ForceOut = True  'use "outside"
                LandPatrn.DimPts(iArt).Orient = DimMod.V
                LandPatrn.DimPts(iArt).Value = "P"
            End If
        End If

        Dim1 = 0.0#
        Dim2 = ThisDoc.Comp.Dimens.W1.nom / 2
        iArt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iArt)
        LandPatrn.DimPts(iArt).iLyr = LPCore.LayerNumber.Comp
        LandPatrn.DimPts(iArt).View = DimMod.Side
        LandPatrn.DimPts(iArt).PtA.X = Dim1
        ' W dimension spans one lead width centred on WID. If WID was never set, it is centred on
        ' 0.
        LandPatrn.DimPts(iArt).PtA.Y = WID - Dim2
        LandPatrn.DimPts(iArt).PtB.X = Dim1
        LandPatrn.DimPts(iArt).PtB.Y = WID + Dim2
        LandPatrn.DimPts(iArt).Align = Dim1
        LandPatrn.DimPts(iArt).Offset = DimMod.Lt
        LandPatrn.DimPts(iArt).Extend = DimMod.UpLt
        LandPatrn.DimPts(iArt).ForceOut = True  'use "outside"
        LandPatrn.DimPts(iArt).Orient = DimMod.V
        ' SOT223 labels this dimension W1; every other type labels it W.
        If ThisDoc.Calctype = CompType.SOT223 Then LandPatrn.DimPts(iArt).Value = "W1" Else LandPatrn.DimPts(iArt).Value = "W"
    End Sub

    '*******************************************************************
    'Procedure:	    AddSOT143CompTop
    'Purpose:	    Add part of SOT component to land pattern (top view)
    'Inputs:
    'Outputs:
    'Note:
    '*******************************************************************
    Private Sub AddSOT143CompTop()
        Dim iArt As Integer
        Dim i As Integer
        Dim Loc As sLoc
        Dim LocA As sLoc
        Dim CompDim As sRect
        Dim Dimen As Double
        Dim DimOff As Double

        ' Both body outlines are centred at the origin.
        Loc.X = 0
        Loc.Y = 0

        ' outer body outline
        CompDim.size.W = ThisDoc.Comp.Dimens.A.nom
        CompDim.size.H = ThisDoc.Comp.Dimens.B.nom

        iArt = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iArt)
        LandPatrn.Comp(iArt) = CreateRect(LPCore.LayerNumber.Comp, Loc, DimMod.Top, CompDim)

        ' inner body outline
        CompDim.size.W = AatK
        ' Inner outline uses the module-level AatK and BatK in place of the nominal A and B.
        CompDim.size.H = BatK
        iArt = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iArt)
        LandPatrn.Comp(iArt) = CreateRect(LPCore.LayerNumber.Comp, Loc, DimMod.Top, CompDim)

        ' leads
        CompDim.size.W = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.A.nom) / 2
        CompDim.size.halfW = CompDim.size.W / 2
        ' The lead centre is half a lead in from L1.half, so its outer edge sits at L1.half. With
        ' L1.half = 1.2 and the numbers above, the centre is 0.925 and the lead spans 0.65 to 1.2.
        LocA.X = ThisDoc.Comp.Dimens.L1.half - CompDim.size.halfW
        ' Loop starts at index 1, so any element 0 of LandPatrn.Pins is not drawn.
        For i = 1 To UBound(LandPatrn.Pins)
            Loc.Y = LandPatrn.Pins(i).Loc.Y
            If LandPatrn.Pins(i).bShow Then
                ' The pin whose Map equals PinPol is drawn W2.nom tall; every other shown pin is
                ' W1.nom tall.
                If LandPatrn.Pins(i).Map = ThisDoc.Comp.Pins.PinPol Then
                    CompDim.size.H = ThisDoc.Comp.Dimens.W2.nom
                Else
                    CompDim.size.H = ThisDoc.Comp.Dimens.W1.nom
                End If
                ' A pad with negative X gets a lead on the left; X of zero or more puts it on the
                ' right.
                If LandPatrn.Pins(i).Loc.X < 0 Then
                    Loc.X = -LocA.X
                Else
                    Loc.X = LocA.X
                End If
                iArt = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(iArt)
                LandPatrn.Comp(iArt) = CreateRect(LPCore.LayerNumber.Comp, Loc, DimMod.Top, CompDim)
            End If
        Next

        '---------->>>PACKAGE WIDTH AND LENGTH
        Dimen = ThisDoc.Comp.Dimens.Pitch / 2
        iArt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iArt)
        LandPatrn.DimPts(iArt).iLyr = LPCore.LayerNumber.Comp
        LandPatrn.DimPts(iArt).View = DimMod.Top
        LandPatrn.DimPts(iArt).PtA.X = ThisDoc.Comp.Dimens.L1.half
        LandPatrn.DimPts(iArt).PtA.Y = -Dimen
        LandPatrn.DimPts(iArt).PtB.X = ThisDoc.Comp.Dimens.L1.half
        LandPatrn.DimPts(iArt).PtB.Y = Dimen
        LandPatrn.DimPts(iArt).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(iArt).Offset = DimMod.Rt
        LandPatrn.DimPts(iArt).Extend = DimMod.DnRt
        LandPatrn.DimPts(iArt).Orient = DimMod.V
        LandPatrn.DimPts(iArt).Value = "P"

        DimOff = ThisDoc.Comp.Dimens.L1.half
        ' Y of a lead's lower edge when that lead is centred at -Pitch/2. Example: Pitch = 0.95,
        ' W1.nom = 0.4 gives -0.675.
        Dimen = -(ThisDoc.Comp.Dimens.Pitch + ThisDoc.Comp.Dimens.W1.nom) / 2
        iArt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iArt)
        LandPatrn.DimPts(iArt).iLyr = LPCore.LayerNumber.Comp
        LandPatrn.DimPts(iArt).View = DimMod.Top
        LandPatrn.DimPts(iArt).PtA.X = -DimOff
        LandPatrn.DimPts(iArt).PtA.Y = Dimen
        LandPatrn.DimPts(iArt).PtB.X = DimOff
        LandPatrn.DimPts(iArt).PtB.Y = Dimen
        ' Horizontal L dimension runs from -L1.half to L1.half, with Align set to the negated
        ' midpoint of V2 and CyLn.
        LandPatrn.DimPts(iArt).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)
        LandPatrn.DimPts(iArt).Offset = DimMod.Up
        LandPatrn.DimPts(iArt).Extend = DimMod.Lt
        LandPatrn.DimPts(iArt).Orient = DimMod.H
        LandPatrn.DimPts(iArt).Value = "L"
    End Sub

#End Region

End Module
