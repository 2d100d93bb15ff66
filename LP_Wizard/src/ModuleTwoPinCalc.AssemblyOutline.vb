' Builds the assembly-layer artwork for a two-pin land pattern and picks a processor level for the
' part. AddPostAssyDot places a silkscreen polarity dot for polarized parts. CreateAsyOtl chooses
' the outline size from the max, min or nominal body dimensions, then draws it: a five-segment
' polyline for CAE parts or a centered rectangle for the other types. It then records a horizontal
' and a vertical dimension for the outline. Both routines read ThisDoc and write into LandPatrn,
' growing the Artworks or DimPts array by one before storing each new element.
Imports LPCore.Data
Imports LP_Misc.Rounding

Partial Module ModuleTwoPinCalc

#Region "Assembly Outline"
    Private Sub AddPostAssyDot()

        Dim a As Double
        Dim b As Double
        Dim c As Double
        Dim pinEdge As Double
        Dim iAry As Integer

        Dim newDot As Structures.sCirc
        Dim newLoc As Structures.sLoc

        ' Only create the dot for polaized componenents.
        If Not ThisDoc.Comp.Misc.Polarized Then Exit Sub

        ' Ensure the dot diameter has a min value.
        If ThisDoc.Unit >= iUnit.Inches Then
            ' The minimum radius is chosen by unit; the diameter is always twice this value.
            b = 0.127 ' 5 mils
        Else
            b = 0.125
        End If

        ' Assign the dot's diameter
        newDot.D = 2 * b
        ' Calc and round the offsets.
        Dim vOff = LandPatrn.Dimens.R1 / 2 ' R1 gives X offset.
        vOff = RoundOff(vOff, ThisDoc.Draft.SilkRnd / 2)
        Dim hOff = LandPatrn.Dimens.R2 / 2 ' R2 gives Y offset.
        hOff = RoundOff(hOff, ThisDoc.Draft.SilkRnd / 2)
        ' Determine the dot location relative to the assy outline.
        Dim maxPin = ThisDoc.Comp.Pins.B
        Dim dotOff As Double
        ' The clearance is the silk-to-pad rule plus one full dot diameter. For example, 0.2 +
        ' 0.254 = 0.454 for inch and mil units.
        dotOff = ThisDoc.Rule.Silk2Pad + newDot.D
        ' CAE parts put the dot outside pin 1; every other type keeps it on the X axis beside pin
        ' 1.
        If ThisDoc.Calctype = CompType.CAE Then
            ' CAE
            ' Determine X which is to the outside of the component outline or pad width.
            pinEdge = (LandPatrn.Pins(1).Loc.Y + LandPatrn.Dimens.X1 / 2) + dotOff
            c = -(ThisDoc.Comp.Dimens.A.nom / 2) - dotOff ' Use straight comp dimens for offset from 0,0.
            a = LandPatrn.Pins(1).Loc.X - (LandPatrn.Dimens.Y1 / 2) + (newDot.D)
            newLoc.Y = RoundUp(pinEdge, ThisDoc.Proc.Setting.XYrnd)
            ' The more negative candidate wins, so the dot clears both the body and the pad. For
            ' example, A.nom 6 with dotOff 0.454 gives c = -3.454; pin1.X -2, Y1 1 and D 0.25 give
            ' a = -2.25. Since c < a, X = RoundDown(-3.454).
            If c < a Then
                newLoc.X = RoundDown(c, ThisDoc.Proc.Setting.XYrnd)
            Else
                newLoc.X = RoundUp(a, ThisDoc.Proc.Setting.XYrnd)
            End If
        Else
            ' CHP
            ' Dot on the inside of the component outline or pad width.
            newLoc.Y = 0.0#
            a = ThisDoc.Comp.Pins.Pin(1).Loc.X - LandPatrn.Dimens.Y1 / 2 - dotOff
            ' PinPol 2 puts pin 1 on the positive side, so the dot is mirrored there.
            If ThisDoc.Comp.Pins.PinPol = 2 Then
                a = -a
            End If
            newLoc.X = RoundDown(a, ThisDoc.Proc.Setting.XYrnd)
        End If

        ' Ensure diameter is not changed
        newDot.D = 2 * b

        ' Set up the element type
        iAry = Artwork.GetArtworkSize()
        ' The array is grown to the index returned by GetArtworkSize, and the circle is stored at
        ' that index.
        ReDim Preserve LandPatrn.Artworks(iAry)
        LandPatrn.Artworks(iAry) = Artwork.CreateCircle(LayerNumber.SST, newLoc, "T", newDot, newDot.D, "", False)

    End Sub
    Private Sub CreateAsyOtl()

        Dim c As Double
        Dim d As Integer
        Dim iAry As Integer
        Dim otlLoc As Structures.sLoc
        Dim otlRec As Structures.sRect
        Dim otlpoly(4) As Structures.sPlySgmnt
        Dim otlSize As String

        ' AssyMap 0 selects max dimensions and 2 selects min; any other value falls back to
        ' nominal.
        Select Case ThisDoc.Draft.AssyMap
            Case 0
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.max
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.max
                otlSize = My.Resources.String_max
            Case 2
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.min
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.min
                otlSize = My.Resources.String_min
            Case Else
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.nom
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.nom
                otlSize = My.Resources.String_nom
        End Select
        AssyRef.size.W = RoundOff(AssyRef.size.W, ThisDoc.Draft.AssyRnd)
        AssyRef.size.H = RoundOff(AssyRef.size.H, ThisDoc.Draft.AssyRnd)
        AssyRef.size.halfW = Calculations.CalcHalf(AssyRef.size.W)
        AssyRef.size.halfH = Calculations.CalcHalf(AssyRef.size.H)

        Dim vDim As String = Nothing
        Dim hDim As String = Nothing
        ' Ensure if enabled assembly outline width is > 0.
        If ThisDoc.Draft.AsyLn > 0 Then

            Dim vOff As Double
            Dim hOff As Double

            If ThisDoc.Calctype = CompType.CAE Then
                ' CAE
                hDim = "AB" & otlSize
                ' vDim starts as Nothing, and concatenating Nothing yields hDim, so both labels
                ' are identical.
                vDim = vDim & hDim
                vOff = AssyRef.size.halfW
                ' hOff is a quarter of the width. For W = 8, vOff = 4 and hOff = 2, so the start
                ' is (-4, 2) and the endpoints are (2,2), (8,2), (8,-6), (2,-6) and (0,-4).
                hOff = Calculations.CalcHalf(vOff)
                otlLoc.X = -vOff
                otlLoc.Y = hOff
                ' Setup the uncrossed poly.
                For d = 0 To UBound(otlpoly)
                    otlpoly(d).Type = Shape.Line.Name
                Next d
                otlpoly(0).Line.Endpoint.X = hOff
                otlpoly(0).Line.Endpoint.Y = hOff
                otlpoly(1).Line.Endpoint.X = AssyRef.size.W
                otlpoly(1).Line.Endpoint.Y = hOff
                otlpoly(2).Line.Endpoint.X = otlpoly(1).Line.Endpoint.X
                otlpoly(2).Line.Endpoint.Y = -vOff - hOff
                otlpoly(3).Line.Endpoint.X = hOff
                otlpoly(3).Line.Endpoint.Y = otlpoly(2).Line.Endpoint.Y
                otlpoly(4).Line.Endpoint.X = 0#
                otlpoly(4).Line.Endpoint.Y = -vOff
                iAry = Artwork.GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(iAry)
                LandPatrn.Artworks(iAry) = Artwork.CreatePoly(LayerNumber.ADT, otlLoc, DimMod.Top, otlpoly, ThisDoc.Draft.AsyLn, 0#, True, "", False)
                ' Prepare for the dim line.
                c = -AssyRef.size.H / 4
                vOff = AssyRef.size.halfW
                hOff = -AssyRef.size.halfH
            Else
                ' CHP
                c = -AssyRef.size.halfH ' Dim loc
                vOff = AssyRef.size.halfW
                hOff = -AssyRef.size.halfH

                ' Assembly outline
                If ThisDoc.Calctype = CompType.MLD Then
                    hDim = "L" & otlSize
                    vDim = "B" & otlSize
                ElseIf ThisDoc.Calctype = CompType.XTL Then
                    hDim = hDim & "A" & otlSize
                    vDim = "B" & otlSize
                ElseIf ThisDoc.Comp.Dimens.L1.nom < 1.6 Then
                    ' Crossed adjustments
                    hDim = "V1"
                    vDim = "V2"
                    vOff = (LandPatrn.Dimens.V1 - ThisDoc.Draft.CyRnd) / 2
                    hOff = -(LandPatrn.Dimens.V2 - ThisDoc.Draft.CyRnd) / 2
                Else
                    hDim = "L" & otlSize
                    vDim = "W" & otlSize
                End If

                otlLoc.X = 0.0#
                otlLoc.Y = 0.0#
                ' hOff is negative here, so negating it gives a positive height; the rectangle is
                ' centered on the origin.
                otlRec.size.W = 2 * vOff
                otlRec.size.H = 2 * -hOff
                iAry = Artwork.GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(iAry)
                LandPatrn.Artworks(iAry) = Artwork.CreateRect(LayerNumber.ADT, otlLoc, DimMod.Top, otlRec, ThisDoc.Draft.AsyLn, "", False)

                ' Add the polarity symbol to the outline.
                If ThisDoc.Comp.Misc.Polarized Then
                    otlLoc.Y = hOff
                    ' The symbol sits at the bottom corner on pin 1's side, and the sign of c
                    ' follows that side.
                    Select Case ThisDoc.Comp.Pins.PinPol
                        Case 2
                            otlLoc.X = vOff
                            c = -ThisDoc.Draft.AsyLn
                        Case Else
                            otlLoc.X = -vOff
                            c = ThisDoc.Draft.AsyLn
                    End Select
                    ' Create polarity symbol
                    Artwork.AddAsyPolarity(otlLoc, otlRec.size.H, c)
                End If

                ' c was reused for the symbol, so it is reset to the dimension anchor.
                c = -AssyRef.size.halfH
            End If

            ' Add assy outline dims
            iAry = Artwork.GetDimArtSize()
            ' This is the horizontal dimension across the width; it is offset by half the line
            ' width so it measures to the line's outer edge.
            ReDim Preserve LandPatrn.DimPts(iAry)
            LandPatrn.DimPts(iAry).iLyr = LayerNumber.ADT
            LandPatrn.DimPts(iAry).View = DimMod.Top
            LandPatrn.DimPts(iAry).PtA.X = -vOff
            LandPatrn.DimPts(iAry).PtA.Y = c - ThisDoc.Draft.AsyLn / 2
            LandPatrn.DimPts(iAry).PtB.X = vOff
            LandPatrn.DimPts(iAry).PtB.Y = hOff - ThisDoc.Draft.AsyLn / 2
            LandPatrn.DimPts(iAry).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.AsyLn) / 2
            LandPatrn.DimPts(iAry).Offset = DimMod.Up
            LandPatrn.DimPts(iAry).Extend = DimMod.Lt
            LandPatrn.DimPts(iAry).Orient = DimMod.H
            LandPatrn.DimPts(iAry).Value = hDim
            iAry = Artwork.GetDimArtSize()
            ' This is the vertical dimension along the right edge, running from hOff to -hOff; its
            ' X is pushed out by half the line width.
            ReDim Preserve LandPatrn.DimPts(iAry)
            LandPatrn.DimPts(iAry).iLyr = LayerNumber.ADT
            LandPatrn.DimPts(iAry).View = DimMod.Top
            LandPatrn.DimPts(iAry).PtA.X = vOff + ThisDoc.Draft.AsyLn / 2
            LandPatrn.DimPts(iAry).PtA.Y = hOff
            LandPatrn.DimPts(iAry).PtB.X = LandPatrn.DimPts(iAry).PtA.X
            LandPatrn.DimPts(iAry).PtB.Y = -hOff
            LandPatrn.DimPts(iAry).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.AsyLn) / 2
            LandPatrn.DimPts(iAry).Offset = DimMod.Up
            LandPatrn.DimPts(iAry).Extend = DimMod.DnRt
            LandPatrn.DimPts(iAry).Orient = DimMod.V
            LandPatrn.DimPts(iAry).Value = vDim
        End If

    End Sub
#End Region

    Public Function AsgnCAEProc() As Integer
        ' Set processor based on the height.
        If ThisDoc.Comp.Dimens.H1.max < 10 Then
            Return (0)
        Else
            Return (1)
        End If
    End Function

    Public Function AsgnCHPProc() As Integer
        ' Set processor based on the body length.
        Dim chkL As Double = Round5((ThisDoc.Comp.Dimens.L1.min + ThisDoc.Comp.Dimens.L1.max) / 2)
        If chkL < 1.6 Then
            Return (0) ' Level A
        Else
            Return (1) 'Level B, C
        End If
    End Function

End Module
