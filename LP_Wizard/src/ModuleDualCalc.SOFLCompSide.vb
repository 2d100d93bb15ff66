Imports System.Math

Partial Module ModuleDualCalc

    Private Sub AddSO_FLCompSide()

        '======================================================================================
        'PURPOSE:   Add Small Outline & Flat Pak Component side data to "LandPatrn"
        'INPUT:     none
        'OUTPUTS:   will alter "LandPatrn.Comp" and "LandPatrn.DimPts" array data
        '======================================================================================

        Dim stArtw As Integer            ' index of first new "Artwork" event to be  added
        Dim stDim As Integer              ' Index of first new "DimPts" event to be added
        Dim Start As LPCore.Data.Structures.sLoc                  ' starting point of the outline, later the location of each tab
        Dim TabPly() As LPCore.Data.Structures.sPlySgmnt         ' outline of solder tab ply to be added
        Dim DimH As Double                     'dimension from side of package body to first dimension line
        Dim TabW As Double                     'width of tab shape
        Dim TabY As Double                      'Y location of tab side
        Dim TabX As Double                      'x axis location of tab center
        Dim iPin As Integer                    'index used to step through pin(s)
        Dim SpanB As Double                      'half of design length of the package
        Dim IP As Integer

        ' DimH is half the difference between body length and BatK. For example, B.nom = 10 and
        ' BatK = 8 give DimH = 1. If BatK is larger than B.nom, DimH goes negative.
        DimH = (Globals.ThisDoc.Comp.Dimens.B.nom - BatK) / 2
        TabW = 0.2
        TabX = TabW / 2
        TabY = Globals.ThisDoc.Comp.Dimens.B.half
        '
        ReDim TabPly(4)
        Start.X = 0
        Start.Y = TabY
        ' ReDim TabPly(4) gives five segments, indexes 0 to 4, and each one is a straight line.
        For iPin = 0 To UBound(TabPly)
            TabPly(iPin).Type = Globals.Shape.Line.Name
        Next iPin

        TabPly(0).Line.Endpoint.X = TabW
        TabPly(0).Line.Endpoint.Y = 0
        ' The outline's Y endpoints run from 0 to -B.nom, the full body length. At the H1.max end
        ' the sides step in by DimH, so the far edge is B.nom - 2*DimH = BatK long. With the
        ' numbers above, it runs from -1 to -9.
        TabPly(1).Line.Endpoint.X = Globals.ThisDoc.Comp.Dimens.H1.max
        TabPly(1).Line.Endpoint.Y = -DimH
        TabPly(2).Line.Endpoint.X = TabPly(1).Line.Endpoint.X
        TabPly(2).Line.Endpoint.Y = -Globals.ThisDoc.Comp.Dimens.B.nom + DimH
        TabPly(3).Line.Endpoint.X = TabPly(0).Line.Endpoint.X
        TabPly(3).Line.Endpoint.Y = -Globals.ThisDoc.Comp.Dimens.B.nom
        TabPly(4).Line.Endpoint.X = Start.X
        TabPly(4).Line.Endpoint.Y = TabPly(3).Line.Endpoint.Y

        'define and add poly to component rectangle
        stArtw = Artwork.GetCompArtSize()
        'top Side of outline
        'general outlines
        ReDim Preserve Globals.LandPatrn.Comp(stArtw)
        ' Every artwork and dimension entry is added the same way: grow the array to upper bound
        ' stArtw or stDim, then fill that slot.
        Globals.LandPatrn.Comp(stArtw) = Artwork.CreatePoly(LPCore.LayerNumber.Comp, Start, Globals.DimMod.Side, TabPly, 0, 0, True, "", False)

        Dim TabS As LPCore.Data.Structures.sRect      'Size of tab (H & W)
        'Add tab to outline
        TabS.size.H = Globals.ThisDoc.Comp.Dimens.W1.nom
        TabS.size.W = TabW
        TabS.size.halfH = TabS.size.H / 2
        TabS.size.halfW = TabS.size.W / 2

        ' With TabW = 0.2, Start.X is 0.1, the middle of the 0 to TabW strip at the left of the
        ' outline.
        Start.X = TabS.size.halfW

        'Add rect to show first pin side on SO or FL SOLDER side (negative layer)
        If Globals.ThisDoc.Calctype = Globals.CompType.SODFL Then
            ' This branch draws a single tab centred on the body, W1.nom high, instead of one tab
            ' per pin.
            Start.Y = 0.0#
            stArtw = Artwork.GetCompArtSize()
            ReDim Preserve Globals.LandPatrn.Comp(stArtw)
            Globals.LandPatrn.Comp(stArtw) = Artwork.CreateRect(LPCore.LayerNumber.Comp, Start, Globals.DimMod.Side, TabS, 0, "", False)
            'W1
            SpanB = 0.0#

            stDim = Artwork.GetDimArtSize()

            ReDim Preserve Globals.LandPatrn.DimPts(stDim)
            With Globals.LandPatrn.DimPts(stDim)

                .iLyr = LPCore.LayerNumber.Comp
                .View = Globals.DimMod.Side
                .PtA.X = SpanB
                .PtA.Y = -Globals.ThisDoc.Comp.Dimens.W1.half
                .PtB.X = SpanB
                .PtB.Y = Globals.ThisDoc.Comp.Dimens.W1.half
                .Align = SpanB
                .Offset = Globals.DimMod.Lt
                .Extend = Globals.DimMod.UpLt
                .ForceOut = True
                .Orient = Globals.DimMod.V
                .Value = "W1"

            End With
        Else
            'add tab to specified pins if they fall on left or negative X axis of the component side
            For IP = 1 To UBound(Globals.LandPatrn.Pins)
                ' The loop starts at 1, so LandPatrn.Pins(0) is never drawn. Only pins with
                ' negative X get a rect, so the side view shows one row of leads.
                If Globals.ThisDoc.Comp.Pins.Pin(Globals.LandPatrn.Pins(IP).Map).Loc.X < 0 Then
                    'add rectangle
                    Start.Y = Globals.LandPatrn.Pins(IP).Loc.Y

                    If Globals.LandPatrn.Pins(IP).bShow Then
                        'To represent the lead, add a rect
                        stArtw = Artwork.GetCompArtSize()
                        ReDim Preserve Globals.LandPatrn.Comp(stArtw)
                        Globals.LandPatrn.Comp(stArtw) = Artwork.CreateRect(LPCore.LayerNumber.Comp, Start, Globals.DimMod.Side, TabS, 0, "", False)
                    Else
                        If Globals.LandPatrn.Pins(IP).Map = 1 Or Globals.LandPatrn.Pins(IP).Map = 2 Then
                            'Only pins 1 and 2 get a rectangle here, so the width of the pack is shown once
                            'The rectangle goes to the component outline layer with dimension tag "H"

                            stArtw = Artwork.GetCompArtSize()
                            ReDim Preserve Globals.LandPatrn.Comp(stArtw)
                            Globals.LandPatrn.Comp(stArtw) = Artwork.CreateRect(LPCore.LayerNumber.Comp, Start, Globals.DimMod.Side, TabS, 0, "H", False)
                        End If
                    End If
                End If
            Next IP

            ' P is taken as the Y distance from pin 1 to pin 2, so this needs both pins to exist.
            If Globals.ThisDoc.Comp.Pins.SigPos >= 4 Then
                'Dimension one of the pitches if not a standard
                SpanB = 0.0#
                stDim = Artwork.GetDimArtSize()
                ReDim Preserve Globals.LandPatrn.DimPts(stDim)
                With Globals.LandPatrn.DimPts(stDim)
                    .iLyr = LPCore.LayerNumber.Comp
                    .View = Globals.DimMod.Side
                    .PtA.X = SpanB
                    .PtA.Y = -Globals.ThisDoc.Comp.Pins.Pin(1).Loc.Y
                    .PtB.X = SpanB
                    .PtB.Y = -Globals.ThisDoc.Comp.Pins.Pin(2).Loc.Y
                    .Align = SpanB
                    ' The doubled offset puts the pitch line outside the W line, which uses a
                    ' single Lt.
                    .Offset = Globals.DimMod.Lt + Globals.DimMod.Lt
                    .Extend = Globals.DimMod.DnLt
                    .ForceOut = True
                    .Orient = Globals.DimMod.V
                    .Value = "P"
                End With
            End If
            'width of pin 1
            SpanB = 0.0#
            ' DimH is reused here as half of W1.nom. The outline no longer needs its old value.
            ' For example, W1.nom = 0.4 gives a W line from 0.2 below pin 1 to 0.2 above it.
            DimH = Globals.ThisDoc.Comp.Dimens.W1.nom / 2
            stDim = Artwork.GetDimArtSize()
            ReDim Preserve Globals.LandPatrn.DimPts(stDim)
            With Globals.LandPatrn.DimPts(stDim)
                .iLyr = LPCore.LayerNumber.Comp
                .View = Globals.DimMod.Side
                .PtA.X = SpanB
                .PtA.Y = -Globals.ThisDoc.Comp.Pins.Pin(1).Loc.Y - DimH
                .PtB.X = SpanB
                .PtB.Y = -Globals.ThisDoc.Comp.Pins.Pin(1).Loc.Y + DimH
                .Align = SpanB
                .Offset = Globals.DimMod.Lt
                .Extend = Globals.DimMod.UpLt
                .ForceOut = True
                .Orient = Globals.DimMod.V
                .Value = "W"
            End With
        End If

        'B Dimension
        stDim = Artwork.GetDimArtSize()
        ReDim Preserve Globals.LandPatrn.DimPts(stDim)
        With Globals.LandPatrn.DimPts(stDim)
            .iLyr = LPCore.LayerNumber.Comp
            .View = Globals.DimMod.Side
            ' The B line spans the whole body, -B.half to B.half. It is anchored at the tab edge
            ' and aligned with the H1.max side.
            .PtA.X = TabW
            .PtA.Y = -Globals.ThisDoc.Comp.Dimens.B.half
            .PtB.X = TabW
            .PtB.Y = Globals.ThisDoc.Comp.Dimens.B.half
            .Align = Globals.ThisDoc.Comp.Dimens.H1.max
            .Offset = Globals.DimMod.Rt
            .Extend = Globals.DimMod.UpRt
            .Orient = Globals.DimMod.V
            .Value = "B"
        End With

    End Sub

End Module
