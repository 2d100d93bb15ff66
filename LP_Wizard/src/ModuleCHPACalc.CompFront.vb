' Builds the front-view component artwork for a land pattern: a body outline sized from the
' component dimensions, extra rectangles chosen by BodyStyle (metal and pin-hole rects for styles
' 3 and 4, escape rects for style 2), and the L1, H and W2 dimension records. Each shape is
' appended in three steps. GetCompArtSize or GetDimArtSize gives an index, ReDim Preserve grows
' LandPatrn.Comp or LandPatrn.DimPts to that index, and the new slot is filled, so earlier entries
' are kept. The size r and location loc are reused from shape to shape, so a later shape inherits
' any field that is not reset.
#Region " Option Statements "
Option Explicit On
Option Strict On
Option Infer Off
#End Region

Imports LPCore
Imports LPCore.Data

Partial Module ModuleCHPACalc
#Region " Component Artwork "
    Private Sub AddCHPACompFront()
        ' ******************************************************************************
        ' Routine:      AddCHPACompFront
        ' 
        ' Description:  This routine places component outline artwork in the Front view.
        '
        ' Parameters:   none
        '
        ' Returns:      nothing
        ' ******************************************************************************
        Dim c As Integer
        Dim cc As Integer
        Dim i As Integer
        Dim loc As Structures.sLoc
        Dim r As Structures.sRect
        Dim d As Double = 0.2
        Dim d2 As Double = d / 2.0
        Dim x As Double
        Dim y As Double


        '''''''''''''''''''''''''
        ' Add Body Outline rect '
        '''''''''''''''''''''''''

        With r.size
            ' Height uses the maximum H1 value and width the nominal L1 value.
            .H = ThisDoc.Comp.Dimens.H1.max
            .W = ThisDoc.Comp.Dimens.L1.nom
        End With

        With loc
            .X = 0.0
            ' loc.Y is half the rect height, so an H1.max of 1.2 gives 0.6. X stays 0.
            .Y = r.size.H / 2.0
        End With


        ' GetCompArtSize supplies the slot index. ReDim Preserve must grow LandPatrn.Comp to that
        ' index before the write, or the assignment would fall outside the array, and Preserve
        ' keeps the shapes already added.
        c = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(c)
        With LandPatrn.Comp(c)
            LandPatrn.Comp(c) = CreateRect(LayerNumber.Comp, loc, DimMod.Front, r)
        End With


        '''''''''''
        ' Do Thru '
        '''''''''''

        If ThisDoc.Comp.Misc.BodyStyle = 3 Or ThisDoc.Comp.Misc.BodyStyle = 4 Then

            ' TYP METAL
            i = ThisDoc.Comp.Pins.B + 2

            ' Styles 3 and 4 add a rect of nominal width W2 at the full H1.max height. Only the
            ' CreateRect call differs between the two styles.
            With r.size
                .H = ThisDoc.Comp.Dimens.H1.max
                .W = ThisDoc.Comp.Dimens.W2.nom
            End With

            With loc
                .Y = r.size.H / 2.0
                .X = 0.0
            End With

            c = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(c)

            ' Style 3 uses the short CreateRect form, while style 4 passes 0.0, an empty string
            ' and True as extra arguments.
            If ThisDoc.Comp.Misc.BodyStyle = 3 Then  ' SIDE CASTELLA
                With LandPatrn.Comp(c)
                    LandPatrn.Comp(c) = CreateRect(LayerNumber.Comp, loc, DimMod.Front, r)
                End With
            Else                                ' TOP-VIEW CASTELLA
                With LandPatrn.Comp(c)
                    LandPatrn.Comp(c) = CreateRect(LayerNumber.Comp, loc, DimMod.Front, r, 0.0, "", True)
                End With
            End If


            ' PIN HOLES
            If ThisDoc.Comp.Misc.BodyStyle = 3 Then

                ' Only the width changes, to two thirds of W2.nom, so 0.9 gives 0.6. The height
                ' keeps H1.max from the metal rect.
                With r.size
                    .W = 2.0 * ThisDoc.Comp.Dimens.W2.nom / 3.0
                End With

                With loc
                    .Y = r.size.H / 2.0
                    .X = ThisDoc.Comp.Pins.Pin(cc).Loc.X
                End With

                c = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(c)
                With LandPatrn.Comp(c)
                    LandPatrn.Comp(c) = CreateRect(LayerNumber.Comp, loc, DimMod.Front, r, 0.0, "", True)
                End With

            End If

        End If


        '''''''''''''''''''
        ' Add Escape rect '
        '''''''''''''''''''

        If ThisDoc.Comp.Misc.BodyStyle = 2 Then
            ' Style 2 escape rects take width L1 minus T1, so 5.0 − 1.0 gives 4.0. They reuse
            ' height H1.max and loc.Y from the earlier shapes, since neither is reset here.
            With r.size
                .W = ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.T1.nom
            End With


            ' LEFT
            loc.X = 0.0

            c = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(c)
            With LandPatrn.Comp(c)
                LandPatrn.Comp(c) = CreateRect(LayerNumber.Comp, loc, DimMod.Front, r)
            End With


            ' RIGHT
            loc.X = x

            c = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(c)
            With LandPatrn.Comp(c)
                LandPatrn.Comp(c) = CreateRect(LayerNumber.Comp, loc, DimMod.Front, r)
            End With

        End If


        ''''''''''
        ' H DIMEN '
        ''''''''''
        y = ThisDoc.Comp.Dimens.H1.max
        ' x is half of L1 and y is the full H1.max. Both are used by the two dimension records
        ' below, with y negated.
        x = ThisDoc.Comp.Dimens.L1.nom / 2.0

        c = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(c)

        ' The L1 dimension is horizontal, spans -x to x at height -y, aligns on -H1.max and is
        ' offset upward.
        With LandPatrn.DimPts(c)
            .iLyr = LayerNumber.Comp
            .View = "F"
            .PtA.X = -x
            .PtA.Y = -y
            .PtB.X = x
            .PtB.Y = -y
            .Align = -ThisDoc.Comp.Dimens.H1.max
            .Offset = DimMod.Up
            .Extend = DimMod.Rt
            .Orient = DimMod.H
            .Value = "L1"
        End With

        ' H DIMEN
        c = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(c)

        ' The H dimension is vertical and runs along -x from -y to 0, offset to the left.
        With LandPatrn.DimPts(c)
            .iLyr = LayerNumber.Comp
            .View = DimMod.Front
            .PtA.X = -x
            .PtA.Y = -y
            .PtB.X = -x
            .PtB.Y = 0.0
            .Align = -x
            .Offset = DimMod.Lt
            .Extend = DimMod.UpLt
            .Orient = DimMod.V
            .Value = "H"
        End With

        '''''''''
        ' W DIM '
        '''''''''
        If ThisDoc.Comp.Misc.BodyStyle = 3 Or ThisDoc.Comp.Misc.BodyStyle = 4 Then
            ' x is reset to minus half of W2, so the W2 dimension spans W2 evenly about 0 at y =
            ' 0. For example, a W2 of 0.9 gives -0.45 to 0.45.
            x = -ThisDoc.Comp.Dimens.W2.nom / 2.0
            y = 0.0

            c = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(c)

            With LandPatrn.DimPts(c)
                .iLyr = LayerNumber.Comp
                .View = DimMod.Front
                .PtA.X = x
                .PtA.Y = y
                .PtB.X = x + ThisDoc.Comp.Dimens.W2.nom
                .PtB.Y = y
                .Align = y
                .Offset = DimMod.Dn
                .Extend = DimMod.Rt
                .Orient = DimMod.H
                .Value = "W2"
            End With
        End If

    End Sub 'AddCHPACompFront
#End Region

End Module
