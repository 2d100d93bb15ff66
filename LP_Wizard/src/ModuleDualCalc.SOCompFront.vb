' Draws the front view of a small-outline component into the land pattern's component artwork and
' dimension lists. AddSOCompFront appends each rectangle, polygon, lead and dimension at the index
' returned by GetCompArtSize or GetDimArtSize, growing LandPatrn.Comp or LandPatrn.DimPts with
' ReDim Preserve so earlier items are kept. Tests on ThisDoc.Calctype pick the SON, CFP, SOJ or
' gull-wing body and lead shapes. PtrT carries a height from those branches into the later A
' dimension, so the branches must run before it.
Imports LPCore
Imports LPCore.Data.Structures

Partial Module ModuleDualCalc

#Region "Global Variables"
    'AatK                                       'Separation of pads

#End Region


#Region "SUBS/FUNCTIONS"

    '********************************************************************
    'Subroutine Name: AddSOCompFront
    'Purpose: draw component artwork on the front of the land pattern
    '   for all SO components.
    'Inputs: None
    'Return: None
    '********************************************************************
    Private Sub AddSOCompFront()

        Dim i, PtrI As Integer
        Dim J, PtrT, AlignX As Double
        Dim RotLoc As sLoc
        Dim RotSiz As sRect
        Dim polystring() As sPlySgmnt

        ' R is the height of the straight middle section on each side of the polygon body outline
        ' and the gap added around leads and dimensions; R_2 is half of it, 0.1.
        Dim R As Double = 0.2
        Dim R_2 As Double = R / 2

        ' Rectangle tagged "T" spans the full X2 width and rises from y = 0 to 0.1 + K.min,
        ' because its centre sits at half its height; for example, K.min = 0.1 gives a height of
        ' 0.2 centred at 0.1.
        RotSiz.size.W = LandPatrn.Dimens.X2
        RotSiz.size.H = 0.1 + ThisDoc.Comp.Dimens.K.min
        RotLoc.X = 0 : RotLoc.Y = RotSiz.size.H / 2
        'Add to comp art
        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        LandPatrn.Comp(i) = Artwork.CreateRect(LayerNumber.Comp, RotLoc, DimMod.Front, RotSiz, 0.0#, "T", False)

        'Draw outline
        If ThisDoc.Calctype = CompType.SON Then
            'Add to art
            RotLoc.X = 0
            ' SON body is one rectangle from y = 0 up to H1.max, A.nom wide and centred on x = 0.
            RotLoc.Y = ThisDoc.Comp.Dimens.H1.max / 2
            RotSiz.size.H = ThisDoc.Comp.Dimens.H1.max
            RotSiz.size.W = ThisDoc.Comp.Dimens.A.nom
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = Artwork.CreateRect(LayerNumber.Comp, RotLoc, DimMod.Front, RotSiz, 0.0#, "", False)
            'Add dimension
            J = ThisDoc.Comp.Dimens.L1.nom / 2
            i = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(i)
            With LandPatrn.DimPts(i)
                .iLyr = LayerNumber.Comp
                .View = "F"
                .PtA.X = J
                .PtA.Y = 0
                .PtB.X = J + ThisDoc.Comp.Dimens.PullBack
                .PtB.Y = 0
                .Align = 0
                .Offset = DimMod.Dn
                .Extend = DimMod.Rt
                .Orient = DimMod.H
                .Value = "PB"
            End With

            ' Placing the A dimension later at -PtrT - R_2 puts it at -H1.max for SON.
            PtrT = ThisDoc.Comp.Dimens.H1.max - R_2

            ' Each terminal is T1.nom wide and 0.1 tall on y = 0 to 0.1, centred (L1-T1)/2 from
            ' centre so its outer edge meets ±L1/2; for example, L1 = 3 and T1 = 0.4 give J = 1.3
            ' and x from 1.1 to 1.5.
            J = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.T1.nom) / 2
            RotLoc.Y = 0.05
            RotSiz.size.W = ThisDoc.Comp.Dimens.T1.nom
            RotSiz.size.H = R_2
            RotLoc.X = -J
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = Artwork.CreateRect(LayerNumber.Comp, RotLoc, DimMod.Front, RotSiz, 0.0#, "H", False)
            RotLoc.X = J
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = Artwork.CreateRect(LayerNumber.Comp, RotLoc, DimMod.Front, RotSiz, 0.0#, "H", False)

        Else   'All others
            If ThisDoc.Calctype = CompType.CFP Then
                RotLoc.X = 0
                ' CFP body rectangle spans from the standoff K.min up to H1.max.
                RotLoc.Y = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2
                RotSiz.size.H = ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min
                RotSiz.size.W = ThisDoc.Comp.Dimens.A.nom
                i = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(i)
                LandPatrn.Comp(i) = Artwork.CreateRect(LayerNumber.Comp, RotLoc, DimMod.Front, RotSiz, 0.0#, "", False)
            Else
                ' The polygon starts at the bottom-left of the AatK span, at y = K.min.
                RotLoc.X = -AatK / 2 : RotLoc.Y = ThisDoc.Comp.Dimens.K.min
                ReDim polystring(6)
                For PtrI = 0 To 6
                    polystring(PtrI).Type = Globals.Shape.Line.Name
                Next
                ' Endpoints are built as offsets from RotLoc. With A = 4, AatK = 2, H1 = 1.5 and K
                ' = 0.1 (h = 1.4), they are (-1,0.6), (-1,0.8), (0,1.4), (2,1.4), (3,0.8), (3,0.6)
                ' and (2,0). That traces the left side with an R-tall vertical section, the top at
                ' H1.max, the right side, and back to the bottom.
                polystring(0).Line.Endpoint.X = -(ThisDoc.Comp.Dimens.A.nom - AatK) / 2
                polystring(0).Line.Endpoint.Y = (ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min) / 2 - R_2
                polystring(1).Line.Endpoint.X = polystring(0).Line.Endpoint.X
                polystring(1).Line.Endpoint.Y = polystring(0).Line.Endpoint.Y + R
                polystring(2).Line.Endpoint.X = -polystring(1).Line.Endpoint.X + polystring(0).Line.Endpoint.X
                polystring(2).Line.Endpoint.Y = polystring(1).Line.Endpoint.Y + polystring(0).Line.Endpoint.Y
                polystring(3).Line.Endpoint.X = polystring(2).Line.Endpoint.X + AatK
                polystring(3).Line.Endpoint.Y = polystring(2).Line.Endpoint.Y
                polystring(4).Line.Endpoint.X = polystring(3).Line.Endpoint.X - polystring(0).Line.Endpoint.X
                polystring(4).Line.Endpoint.Y = polystring(3).Line.Endpoint.Y - polystring(0).Line.Endpoint.Y
                polystring(5).Line.Endpoint.X = polystring(4).Line.Endpoint.X
                polystring(5).Line.Endpoint.Y = polystring(4).Line.Endpoint.Y - R
                polystring(6).Line.Endpoint.X = polystring(3).Line.Endpoint.X
                polystring(6).Line.Endpoint.Y = polystring(5).Line.Endpoint.Y - polystring(0).Line.Endpoint.Y

                i = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(i)
                LandPatrn.Comp(i) = Artwork.CreatePoly(LayerNumber.Comp, RotLoc, DimMod.Front, polystring, 0, 0, True, "", False)

            End If

            If ThisDoc.Calctype = CompType.SOJ Then
                ' J leads are placed at the body edges ±A.nom/2, one R above mid-body height; the
                ' False and True arguments make the right lead a mirror of the left.
                RotLoc.X = -ThisDoc.Comp.Dimens.A.nom / 2 : RotLoc.Y = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2 + R
                AddJLead(RotLoc, RotLoc.Y, 0, False, DimMod.Front)
                RotLoc.X = -RotLoc.X
                AddJLead(RotLoc, RotLoc.Y, 0, True, DimMod.Front)
            Else    'Gull Wing
                ' Each gull-wing lead box spans from the toe at ∓L1.nom/2 to the body edge at
                ' ∓A.nom/2, and from y = 0 to just above mid-body height.
                RotLoc.X = -ThisDoc.Comp.Dimens.L1.nom / 2 : RotLoc.Y = 0
                RotSiz.size.H = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2 + R_2
                RotSiz.size.W = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.A.nom) / 2
                AddGullwing(RotLoc, RotSiz, 0, False, DimMod.Front)
                RotLoc.X = -RotLoc.X
                AddGullwing(RotLoc, RotSiz, 0, True, DimMod.Front)
                ' K dimension is vertical from y = -K.min to y = 0 at the right toe. Dimension
                ' points give heights as negative Y, while artwork uses positive Y.
                J = AatK / 2 : PtrT = -ThisDoc.Comp.Dimens.K.min
                i = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(i)
                With LandPatrn.DimPts(i)
                    .iLyr = LayerNumber.Comp
                    .View = DimMod.Front
                    .PtA.X = J
                    .PtA.Y = PtrT
                    J = ThisDoc.Comp.Dimens.L1.nom / 2
                    .PtB.X = J
                    .PtB.Y = 0
                    .Align = J
                    .Offset = DimMod.Rt
                    .Extend = DimMod.UpRt
                    .Orient = DimMod.V
                    .Value = "K"
                End With
            End If

            ' The chosen PtrT sets where the A dimension sits below the part.
            If ThisDoc.Calctype = CompType.CFP Then
                PtrT = ThisDoc.Comp.Dimens.H1.max - R_2
            Else
                PtrT = RotSiz.size.H
            End If
        End If


        ' A dimension spans the body width ±A.nom/2.
        J = ThisDoc.Comp.Dimens.A.nom / 2
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        With LandPatrn.DimPts(i)
            .iLyr = LayerNumber.Comp
            .View = "F"
            .PtA.X = -J
            ' Subtracting R_2 again spaces the A dimension one R below the height PtrT recorded.
            .PtA.Y = -PtrT - R_2
            .PtB.X = J
            .PtB.Y = -PtrT - R_2
            .Align = -ThisDoc.Comp.Dimens.H1.max
            .Offset = DimMod.Up
            .Extend = DimMod.Rt
            .Orient = DimMod.H
            .Value = "A"
        End With

        ' H dimension runs vertically from the body top at -H1.max to y = 0 on the left side.
        J = AatK / 2 : PtrT = ThisDoc.Comp.Dimens.H1.max
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        With LandPatrn.DimPts(i)
            .iLyr = LayerNumber.Comp
            .View = DimMod.Front
            .PtA.X = -J
            .PtA.Y = -PtrT
            ' Bottom point x depends on type. For SOJ it is the left terminal's inner edge less R,
            ' for SON the body edge -A.nom/2, and otherwise the gull-wing toe -L1.nom/2.
            If ThisDoc.Calctype = CompType.SOJ Then
                AlignX = -ThisDoc.Comp.Dimens.L1.nom / 2
                J = -((ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.T1.nom) / 2) - R
            ElseIf ThisDoc.Calctype = CompType.SON Then
                AlignX = -ThisDoc.Comp.Dimens.A.nom / 2
                J = AlignX
            Else
                AlignX = -ThisDoc.Comp.Dimens.L1.nom / 2
                J = AlignX
            End If
            .PtB.X = J
            .PtB.Y = 0
            .Align = AlignX
            .Offset = DimMod.Lt
            .Extend = DimMod.UpLt
            .Orient = DimMod.V
            .Value = "H"
        End With

        ' This test reads CalcType, while the other tests in this method read ThisDoc.Calctype.
        If CalcType = CompType.SOJ Then
            J = 0 : PtrT = 0
            i = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(i)
            With LandPatrn.DimPts(i)
                .iLyr = LayerNumber.Comp
                .View = DimMod.Front
                ' A2 dimension runs along y = 0 from -A2.half across A2.nom.
                .PtA.X = -ThisDoc.Comp.Dimens.A2.half
                .PtA.Y = PtrT
                .PtB.X = .PtA.X + ThisDoc.Comp.Dimens.A2.nom
                .PtB.Y = PtrT
                .Align = PtrT
                .Offset = DimMod.Dn
                .Extend = DimMod.Rt
                .Orient = DimMod.H
                .Value = "A2"
            End With
        Else
            ' T dimension measures the left terminal, from the toe at -L1.nom/2 inward by T1.nom.
            J = -ThisDoc.Comp.Dimens.L1.nom / 2
            If ThisDoc.Calctype = CompType.SOJ Then
                PtrT = -ThisDoc.Comp.Dimens.K.min + R
            Else
                PtrT = 0
            End If
            i = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(i)
            With LandPatrn.DimPts(i)
                .iLyr = LayerNumber.Comp
                .View = DimMod.Front
                .PtA.X = J
                .PtA.Y = PtrT
                .PtB.X = J + ThisDoc.Comp.Dimens.T1.nom
                .PtB.Y = PtrT
                .Align = 0
                .Offset = DimMod.Dn
                .Extend = DimMod.Lt
                .Orient = DimMod.H
                .Value = "T"
            End With
        End If
    End Sub

#End Region

End Module
