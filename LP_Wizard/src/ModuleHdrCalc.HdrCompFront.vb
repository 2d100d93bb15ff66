' Builds the front-view artwork of a pin header: a body rectangle, the visible pin parts and the
' dimension points that label them. AddHdrCompFront appends each shape to LandPatrn.Comp and each
' dimension to LandPatrn.DimPts. Each array grows by one slot at a time, to the size returned by
' GetCompArtSize or GetDimArtSize. The body and the pin parts above or inside it depend on
' Comp.Misc.MountStyle, while the stubs of height h2 below the body and the h and Ppos dimensions
' are added for both styles. It relies on module state set beforehand (LeftPosX, TopRowY,
' BodyOffset, FrontViewPos and LandPatrn.Pins) and steps the shared x and y coordinates as it
' walks columns and rows.
Imports System.Math
Imports LPCore
Imports LP_Misc.Rounding
Imports LPCore.Data
Imports LPCore.Data.Structures

Partial Module ModuleHdrCalc
    REM /////////////////////////////////////////////////////////////////////
    REM // Local Data Structures
    REM /////////////////////////////////////////////////////////////////////
    ' used to determine if a front view pin should be drawn.

    REM /////////////////////////////////////////////////////////////////////
    REM // Local Module Variables
    REM /////////////////////////////////////////////////////////////////////

    REM /////////////////////////////////////////////////////////////////////
    REM // AddHdrCompFront()
    REM //
    REM // Purpose: Draw the front view component body and dimensions.
    REM //
    REM /////////////////////////////////////////////////////////////////////
    Private Sub AddHdrCompFront()
        Dim res As Integer          ' array length
        Dim bndx As Integer         ' index of a column
        Dim pndx As Integer         ' index of a pin
        Dim rndx As Integer         ' index of a row
        Dim IsPin As Boolean        ' flag to draw a pin
        Dim row As Integer          ' number of rows of pads
        Dim Cp As sCirc             ' Circle
        Dim Rect As sRect
        Dim CenterLoc As sLoc

        ' row holds twice the number of pad rows, so B.nom / row is half of one row's share of the
        ' body height; with B.nom = 5 and 2 rows it gives 1.25.
        row = ThisDoc.Comp.Pins.Row * 2
        ' The body is centered on BodyOffset.X, and its Y starts at h2.max so the body bottom
        ' rests on top of the lower stubs; half the body height is added once each style knows it.
        CenterLoc.X = 0 + BodyOffset.X        ' Top dimensioning
        CenterLoc.Y = ThisDoc.Comp.Dimens.h2.max
        Rect.size.W = ThisDoc.Comp.Dimens.A.nom

        ' Draw the component body
        If ThisDoc.Comp.Misc.MountStyle = 0 Then
            ' Mount style 0 draws the body B.nom tall; raising the center by half that height
            ' keeps the bottom edge at h2.max, e.g. h2.max = 3 and B.nom = 5 give a center Y of
            ' 5.5.
            Rect.size.H = ThisDoc.Comp.Dimens.B.nom
            Rect.size.halfH = Rect.size.H / 2
            Rect.size.halfW = Rect.size.W / 2
            CenterLoc.Y = CenterLoc.Y + Rect.size.halfH
            res = GetCompArtSize()
            ' The new shape goes at the index GetCompArtSize returned, after the array is grown to
            ' it with Preserve so earlier artwork is kept.
            ReDim Preserve LandPatrn.Comp(res)
            LandPatrn.Comp(res) = CreateRect(LayerNumber.Comp, CenterLoc, DimMod.Front, Rect, 0, "", False)
            REM Create Dimension Points for A
            res = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(res)
            LandPatrn.DimPts(res).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(res).View = DimMod.Front
            LandPatrn.DimPts(res).PtA.X = CenterLoc.X - Rect.size.halfW
            ' Dimension points take Y in the opposite sense from the body rectangle, hence the
            ' negated CenterLoc.Y; A then runs along the bottom edge of the body.
            LandPatrn.DimPts(res).PtA.Y = -CenterLoc.Y - Rect.size.halfH
            LandPatrn.DimPts(res).PtB.X = CenterLoc.X + Rect.size.halfW
            LandPatrn.DimPts(res).PtB.Y = LandPatrn.DimPts(res).PtA.Y
            LandPatrn.DimPts(res).Align = -CenterLoc.Y - ThisDoc.Comp.Dimens.B.half
            LandPatrn.DimPts(res).Offset = DimMod.Up
            LandPatrn.DimPts(res).Extend = DimMod.Lt
            LandPatrn.DimPts(res).Orient = DimMod.H
            LandPatrn.DimPts(res).Value = "A"

            REM Create Dimension Points for B
            res = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(res)
            LandPatrn.DimPts(res).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(res).View = DimMod.Front
            ' B is measured along the right edge of the body, and its line is pushed right by half
            ' the sum of V1 and CyLn.
            LandPatrn.DimPts(res).PtA.X = CenterLoc.X + Rect.size.halfW
            LandPatrn.DimPts(res).PtA.Y = -CenterLoc.Y - Rect.size.halfH
            LandPatrn.DimPts(res).PtB.X = LandPatrn.DimPts(res).PtA.X
            LandPatrn.DimPts(res).PtB.Y = -CenterLoc.Y + Rect.size.halfH
            LandPatrn.DimPts(res).Align = CenterLoc.X + (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(res).Offset = DimMod.Rt
            LandPatrn.DimPts(res).Extend = DimMod.DnRt
            LandPatrn.DimPts(res).Orient = DimMod.V
            LandPatrn.DimPts(res).Value = "B"

            ' From here Rect is reused as the d2 by d2 square drawn for each pin end in this view.
            Rect.size.W = ThisDoc.Comp.Dimens.d2.nom
            Rect.size.halfW = Rect.size.W / 2
            Rect.size.H = ThisDoc.Comp.Dimens.d2.nom
            Rect.size.halfH = Rect.size.H / 2
            Cp.D = ThisDoc.Comp.Dimens.d2.nom

            REM Draw a column a time begining with column one
            x = LeftPosX
            ' x starts at LeftPosX and advances by PitchCol per column, while y restarts at
            ' TopRowY for every column and drops by PitchRow per row, so the walk follows the pad
            ' grid.
            For bndx = 1 To ThisDoc.Comp.Pins.Col

                REM Draw pads from top of column down
                y = TopRowY
                CenterLoc.Y = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.B.nom / row + ThisDoc.Comp.Dimens.PitchRow
                ' The top row's square is centered at h2.max + B.nom / row + (Rows - 1) * PitchRow
                ' and is lowered by PitchRow after each row, so the last row sits at h2.max +
                ' B.nom / row.
                CenterLoc.Y = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.B.nom / row + _
                              (ThisDoc.Comp.Pins.Row - 1) * ThisDoc.Comp.Dimens.PitchRow
                For rndx = 1 To ThisDoc.Comp.Pins.Row     ' Traverse rows
                    REM Determine if (x, y) is a pin
                    For pndx = 1 To UBound(LandPatrn.Pins)
                        ' Scans LandPatrn.Pins from index 1 for a shown pin at exactly (x, y); the
                        ' flag stays True on the first match, and otherwise the last pin checked
                        ' leaves it False.
                        If (LandPatrn.Pins(pndx).Loc.X = x And LandPatrn.Pins(pndx).Loc.Y = y And _
                            LandPatrn.Pins(pndx).bShow = True) Then
                            IsPin = True
                            Exit For
                        Else
                            IsPin = False
                        End If
                    Next pndx

                    If IsPin = True Then
                        CenterLoc.X = x
                        res = GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(res)
                        ' Only grid positions that hold a shown pin get a square, so gaps in the
                        ' pattern leave no artwork.
                        LandPatrn.Comp(res) = CreateRect(LayerNumber.Comp, CenterLoc, DimMod.Front, Rect, 0, "", False)
                    End If

                    CenterLoc.Y = CenterLoc.Y - ThisDoc.Comp.Dimens.PitchRow
                    ' The stepped coordinates pass through Round5 each time because they are
                    ' compared with pin locations by exact equality above.
                    y = Round5(y - ThisDoc.Comp.Dimens.PitchRow)
                Next rndx
                x = Round5(x + ThisDoc.Comp.Dimens.PitchCol)
            Next bndx
        Else
            ' Mount style = 1
            Rect.size.H = ThisDoc.Comp.Dimens.T1.nom
            ' Mount style 1 draws a body T1.nom tall, also lifted by half its height to sit on
            ' h2.max, and labels that height T on its right edge.
            Rect.size.halfH = Rect.size.H / 2
            Rect.size.halfW = Rect.size.W / 2
            CenterLoc.Y = CenterLoc.Y + Rect.size.halfH
            res = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(res)
            LandPatrn.Comp(res) = CreateRect(LayerNumber.Comp, CenterLoc, DimMod.Front, Rect, 0, "", False)
            REM Create Dimension Points for T
            res = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(res)
            LandPatrn.DimPts(res).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(res).View = DimMod.Front
            LandPatrn.DimPts(res).PtA.X = CenterLoc.X + Rect.size.halfW
            LandPatrn.DimPts(res).PtA.Y = -CenterLoc.Y - Rect.size.halfH
            LandPatrn.DimPts(res).PtB.X = LandPatrn.DimPts(res).PtA.X
            LandPatrn.DimPts(res).PtB.Y = -CenterLoc.Y + Rect.size.halfH
            LandPatrn.DimPts(res).Align = CenterLoc.X + (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(res).Offset = DimMod.Rt
            LandPatrn.DimPts(res).Extend = DimMod.DnRt
            LandPatrn.DimPts(res).Orient = DimMod.V
            LandPatrn.DimPts(res).Value = "T"

            Rect.size.W = ThisDoc.Comp.Dimens.d2.nom
            Rect.size.halfW = Rect.size.W / 2
            ' Each pin part above the body is a rectangle d2 wide and H1.max tall.
            Rect.size.H = ThisDoc.Comp.Dimens.H1.max
            Rect.size.halfH = Rect.size.H / 2

            ' Draw the column of rectangles
            x = LeftPosX
            For bndx = 1 To ThisDoc.Comp.Pins.Col
                ' Columns whose FrontViewPos entry is not shown get no pin, but x still advances
                ' so that later columns stay on their pitch.
                If FrontViewPos(bndx).show = True Then
                    CenterLoc.X = x
                    ' The upper part is anchored at the body top, h2.max + T1.nom, offset by
                    ' +d2.half in X with angle 180, while the lower stubs use -d2.half and angle
                    ' 0.
                    CenterLoc.Y = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.T1.nom
                    CenterLoc.X = CenterLoc.X + ThisDoc.Comp.Dimens.d2.half
                    AddSqStraightHdrPin(CenterLoc, DimMod.Front, Rect, 180)
                End If
                x = Round5(x + ThisDoc.Comp.Dimens.PitchCol)
            Next bndx

            REM Create Dimension Points for H
            res = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(res)
            LandPatrn.DimPts(res).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(res).View = DimMod.Front
            LandPatrn.DimPts(res).PtA.X = BodyOffset.X - LandPatrn.Dimens.halfC1
            ' H spans the upper pin part, from -(h2.max + T1.nom + H1.max) up by H1.max to the
            ' body top, with its line on the left side of the body.
            LandPatrn.DimPts(res).PtA.Y = -ThisDoc.Comp.Dimens.h2.max - ThisDoc.Comp.Dimens.T1.nom - ThisDoc.Comp.Dimens.H1.max
            LandPatrn.DimPts(res).PtB.X = BodyOffset.X - ThisDoc.Comp.Dimens.A.half
            LandPatrn.DimPts(res).PtB.Y = LandPatrn.DimPts(res).PtA.Y + ThisDoc.Comp.Dimens.H1.max
            LandPatrn.DimPts(res).Align = BodyOffset.X - (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(res).Offset = DimMod.Lt
            LandPatrn.DimPts(res).Extend = DimMod.UpLt
            LandPatrn.DimPts(res).Orient = DimMod.V
            LandPatrn.DimPts(res).Value = "H"
        End If

        REM Create circle for h2
        Rect.size.H = ThisDoc.Comp.Dimens.h2.max
        ' Both mount styles share the lower stubs, which are h2.max tall and d2 wide and drawn for
        ' each shown column.
        Rect.size.halfH = Rect.size.H / 2
        Rect.size.W = ThisDoc.Comp.Dimens.d2.nom
        Rect.size.halfW = Rect.size.W / 2
        Cp.D = ThisDoc.Comp.Dimens.d2.nom

        ' Draw the column of rectangles
        x = LeftPosX
        For bndx = 1 To ThisDoc.Comp.Pins.Col
            If FrontViewPos(bndx).show = True Then
                CenterLoc.X = x
                ' The stub's Y is set to its own height, h2.max, so each stub reaches from 0 up to
                ' the body bottom.
                CenterLoc.Y = Rect.size.H
                CenterLoc.X = CenterLoc.X - ThisDoc.Comp.Dimens.d2.half
                AddSqStraightHdrPin(CenterLoc, DimMod.Front, Rect, 0)
            End If
            x = Round5(x + ThisDoc.Comp.Dimens.PitchCol)
        Next bndx
        REM Create Dimension Points for all other pins
        res = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(res)
        LandPatrn.DimPts(res).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(res).View = DimMod.Front
        LandPatrn.DimPts(res).PtA.X = BodyOffset.X - ThisDoc.Comp.Dimens.A.half
        ' h runs from -h2.max to 0, covering the stub height, and uses the same left-side
        ' alignment as H.
        LandPatrn.DimPts(res).PtA.Y = -Rect.size.H
        LandPatrn.DimPts(res).PtB.X = BodyOffset.X - LandPatrn.Dimens.halfC1
        LandPatrn.DimPts(res).PtB.Y = 0
        LandPatrn.DimPts(res).Align = BodyOffset.X - (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(res).Offset = DimMod.Lt
        LandPatrn.DimPts(res).Extend = DimMod.DnLt
        LandPatrn.DimPts(res).Orient = DimMod.V
        LandPatrn.DimPts(res).Value = "h"

        ' The pitch dimension needs a second column. It spans one PitchCol from BodyOffset.X -
        ' halfC1 along Y = 0; e.g. halfC1 = 2.54 and PitchCol = 2.54 give PtA.X = BodyOffset.X -
        ' 2.54 and PtB.X = BodyOffset.X.
        If ThisDoc.Comp.Pins.Col > 1 Then
            REM Create Dimension Points for pad pitch of pin 1
            res = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(res)
            LandPatrn.DimPts(res).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(res).View = DimMod.Front
            LandPatrn.DimPts(res).PtA.X = BodyOffset.X - LandPatrn.Dimens.halfC1
            LandPatrn.DimPts(res).PtA.Y = 0
            LandPatrn.DimPts(res).PtB.X = LandPatrn.DimPts(res).PtA.X + ThisDoc.Comp.Dimens.PitchCol
            LandPatrn.DimPts(res).PtB.Y = LandPatrn.DimPts(res).PtA.Y
            LandPatrn.DimPts(res).Align = LandPatrn.DimPts(res).PtA.Y
            LandPatrn.DimPts(res).Offset = DimMod.Dn
            LandPatrn.DimPts(res).Extend = DimMod.DnRt
            LandPatrn.DimPts(res).Orient = DimMod.H
            LandPatrn.DimPts(res).Value = "Ppos"
        End If

    End Sub
End Module
