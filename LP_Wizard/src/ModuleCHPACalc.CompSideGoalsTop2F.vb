' Builds a component's side-view body drawing with its dimension callouts, and the top-view goal
' shapes placed along the left and right edges of an L1 by L2 outline, from the component data in
' ThisDoc. AddCHPACompSide chooses a drawing by ThisDoc.Comp.Misc.BodyStyle. It draws one
' rectangle per pin row stacked along Y, then appends pitch, width and L2 dimension records.
' Add2FGoalsTop draws the outline and one small three-segment shape at each visible pin. Both grow
' the shared LandPatrn arrays one entry at a time: a size call returns the next index, ReDim
' Preserve makes room for it, and only then is the slot filled, so that order must be kept.
Imports LPCore
Imports LPCore.Data.Structures
Imports LPCore.Functions
Imports LPCore.Misc
Imports LPWControlLibrary
Imports System
Imports System.Math
Imports System.Reflection
Imports xcam = Xcamera
Imports LPCore.Data.Prompts

Partial Module ModuleCHPACalc
#Region " Comp Side "
    ''' <summary>
    ''' In the side view, X runs across the body height H1.max and Y along the body length, with
    ''' each pin row drawn at its pin's Loc.Y. RowOffset holds the negated Y of the first row
    ''' reached and centres the width dimension on that row; BOk records that it has been set.
    ''' DimVal, dim1 and dim2 are scratch values reused by every dimension record.
    ''' </summary>
    Private Sub AddCHPACompSide()
        Dim iArtElem, ElemsIdx, iPin As Integer
        Dim DimVal, dim1, dim2, RowOffset As Double
        Dim Loc As New sLoc
        Dim BOk As Boolean = False
        Dim BVirtPin As Boolean = False

        Loc.X = ThisDoc.Comp.Dimens.H1.max / 2
        Loc.Y = 0

        ' The outline box is H1.max wide and L2.nom tall. Its X is half the width, as for every
        ' rectangle in this view, and its Y is 0, the same centre the L2 dimension at the end
        ' uses.
        Dim Sq As New sRect
        Sq.size.H = ThisDoc.Comp.Dimens.L2.nom
        Sq.size.W = ThisDoc.Comp.Dimens.H1.max


        'Add Comp Outline Artwork - box
        iArtElem = GetCompArtSize()
        ' ReDim Preserve keeps the artwork already stored and adds room for index iArtElem;
        ' assigning before it would write past the end of the array.
        ReDim Preserve LandPatrn.Comp(iArtElem)
        LandPatrn.Comp(iArtElem) = CreateRect(LayerNumber.Comp, Loc, DimMod.Side, Sq, 0, "", False)

        'add body markings
        If ThisDoc.Comp.Misc.BodyStyle = 3 Or ThisDoc.Comp.Misc.BodyStyle = 4 Then 'special case for body style 3-DFN
            ' Styles 3 and 4 share this per-row outline loop and differ only in the last
            ' CreateRect flag; only style 3 also gets the narrower inner rectangles below.
            Sq.size.W = ThisDoc.Comp.Dimens.H1.max
            Sq.size.H = ThisDoc.Comp.Dimens.W1.nom
            Loc.X = Sq.size.W / 2
            For ElemsIdx = 1 To ThisDoc.Comp.Pins.B
                ' These styles read pins 2 through B + 1, one past the loop index, so pin 1 is
                ' never drawn here and the pin list must hold at least B + 1 entries.
                iPin = ElemsIdx + 1
                Loc.Y = ThisDoc.Comp.Pins.Pin(iPin).Loc.Y
                ' RowOffset comes from the first row visited, whether or not it is shown. It is
                ' stored negated to match the Y sign that dimension points use.
                If Not BOk Then BOk = True : RowOffset = -Loc.Y
                If ThisDoc.Comp.Pins.Pin(iPin).bShow Then
                    iArtElem = GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(iArtElem)
                    If ThisDoc.Comp.Misc.BodyStyle = 3 Then
                        LandPatrn.Comp(iArtElem) = CreateRect(LayerNumber.Comp, Loc, DimMod.Side, Sq, 0, "", False)
                    Else
                        LandPatrn.Comp(iArtElem) = CreateRect(LayerNumber.Comp, Loc, DimMod.Side, Sq, 0, "", True)
                    End If
                End If
            Next ElemsIdx

            If ThisDoc.Comp.Misc.BodyStyle = 3 Then 'alternating rectangles in the middle
                ' Inner rectangles are two thirds of the row width, so W1.nom = 0.3 gives 0.2.
                ' They are drawn over the same rows at the same X.
                Sq.size.H = (2 * ThisDoc.Comp.Dimens.W1.nom) / 3
                Loc.X = Sq.size.W / 2
                For ElemsIdx = 1 To ThisDoc.Comp.Pins.B
                    iPin = ElemsIdx
                    ' Inside this branch the style is always 3, so this test holds and the pin
                    ' index is again one past the loop index, matching the outline loop.
                    If ThisDoc.Comp.Misc.BodyStyle = 3 Or ThisDoc.Comp.Misc.BodyStyle = 4 Then iPin += 1
                    Loc.Y = ThisDoc.Comp.Pins.Pin(iPin).Loc.Y
                    If ThisDoc.Comp.Pins.Pin(iPin).bShow Then
                        iArtElem = GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(iArtElem)
                        LandPatrn.Comp(iArtElem) = CreateRect(LayerNumber.Comp, Loc, DimMod.Side, Sq, 0, "", True)
                    End If
                Next
            End If

            'add dims
            If ThisDoc.Comp.Pins.B > 1 Then
                ' Pitch is measured between pins 2 and 3, the first two rows drawn for these
                ' styles; with the one-pin shift, B > 1 means pin 3 exists. Dimension Y values are
                ' the negated pin Y, opposite in sign to the rectangles.
                iPin = 2
                dim1 = 0
                iArtElem = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(iArtElem)
                LandPatrn.DimPts(iArtElem).iLyr = LayerNumber.Comp
                LandPatrn.DimPts(iArtElem).View = DimMod.Side
                LandPatrn.DimPts(iArtElem).PtA.X = dim1
                LandPatrn.DimPts(iArtElem).PtA.Y = -ThisDoc.Comp.Pins.Pin(iPin).Loc.Y
                LandPatrn.DimPts(iArtElem).PtB.X = dim1
                LandPatrn.DimPts(iArtElem).PtB.Y = -ThisDoc.Comp.Pins.Pin(iPin + 1).Loc.Y
                LandPatrn.DimPts(iArtElem).Align = dim1
                ' Doubling the left offset places the pitch dimension farther out than the width
                ' dimension, which uses a single Lt.
                LandPatrn.DimPts(iArtElem).Offset = DimMod.Lt + DimMod.Lt
                LandPatrn.DimPts(iArtElem).Extend = DimMod.DnLt
                LandPatrn.DimPts(iArtElem).Orient = DimMod.V
                LandPatrn.DimPts(iArtElem).ForceOut = True
                LandPatrn.DimPts(iArtElem).Value = "P"
            End If

            'add W1 (or D)
            dim1 = 0
            dim2 = ThisDoc.Comp.Dimens.W1.nom / 2
            iArtElem = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iArtElem)
            LandPatrn.DimPts(iArtElem).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(iArtElem).View = DimMod.Side
            LandPatrn.DimPts(iArtElem).PtA.X = dim1
            ' The width is centred on RowOffset. For example, a first row at Loc.Y = -0.5 gives
            ' RowOffset 0.5, and W1.nom = 0.3 then spans 0.35 to 0.65.
            LandPatrn.DimPts(iArtElem).PtA.Y = RowOffset - dim2
            LandPatrn.DimPts(iArtElem).PtB.X = dim1
            LandPatrn.DimPts(iArtElem).PtB.Y = RowOffset + dim2
            LandPatrn.DimPts(iArtElem).Align = dim1
            LandPatrn.DimPts(iArtElem).Offset = DimMod.Lt
            LandPatrn.DimPts(iArtElem).Extend = DimMod.UpLt
            LandPatrn.DimPts(iArtElem).ForceOut = True
            LandPatrn.DimPts(iArtElem).Orient = DimMod.V
            LandPatrn.DimPts(iArtElem).Value = "W1"
        ElseIf ThisDoc.Comp.Misc.BodyStyle = 2 Then
            ' In style 2 the first and last pins are drawn W2.nom tall and any pins between them
            ' W1.nom tall, each with its own width dimension.
            Sq.size.W = ThisDoc.Comp.Dimens.H1.max
            Sq.size.H = ThisDoc.Comp.Dimens.W2.nom
            Loc.X = Sq.size.W / 2
            Loc.Y = ThisDoc.Comp.Pins.Pin(1).Loc.Y
            iArtElem = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArtElem)
            LandPatrn.Comp(iArtElem) = CreateRect(LayerNumber.Comp, Loc, DimMod.Side, Sq, 0, "", True)

            Sq.size.W = ThisDoc.Comp.Dimens.H1.max
            Sq.size.H = ThisDoc.Comp.Dimens.W2.nom
            Loc.X = Sq.size.W / 2
            ' The last pin is Pin(B); with B = 1 both end rectangles land on the same row.
            Loc.Y = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.B).Loc.Y
            iArtElem = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArtElem)
            LandPatrn.Comp(iArtElem) = CreateRect(LayerNumber.Comp, Loc, DimMod.Side, Sq, 0, "", True)

            ' With three or more pins, the inner pins 2 to B - 1 are drawn and pitch is taken
            ' between pins 2 and 3. Otherwise iPin = 1 and pitch is taken between pins 1 and 2,
            ' which needs B >= 2.
            If ThisDoc.Comp.Pins.B > 2 Then
                iPin = 2
                For ElemsIdx = iPin To ThisDoc.Comp.Pins.B - 1
                    Sq.size.W = ThisDoc.Comp.Dimens.H1.max
                    Sq.size.H = ThisDoc.Comp.Dimens.W1.nom
                    Loc.X = Sq.size.W / 2
                    Loc.Y = ThisDoc.Comp.Pins.Pin(ElemsIdx).Loc.Y
                    iArtElem = GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(iArtElem)
                    LandPatrn.Comp(iArtElem) = CreateRect(LayerNumber.Comp, Loc, DimMod.Side, Sq, 0, "", True)
                Next ElemsIdx

                'add W1 dim
                dim1 = 0
                dim2 = ThisDoc.Comp.Dimens.W1.nom / 2
                ' The W1 dimension is centred on pin 2, the first inner row, again using the
                ' negated pin Y.
                DimVal = -ThisDoc.Comp.Pins.Pin(2).Loc.Y
                iArtElem = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(iArtElem)
                LandPatrn.DimPts(iArtElem).Value = "W1"
                LandPatrn.DimPts(iArtElem).iLyr = LayerNumber.Comp
                LandPatrn.DimPts(iArtElem).View = DimMod.Side
                LandPatrn.DimPts(iArtElem).PtA.X = dim1
                LandPatrn.DimPts(iArtElem).PtA.Y = DimVal - dim2
                LandPatrn.DimPts(iArtElem).PtB.X = dim1
                LandPatrn.DimPts(iArtElem).PtB.Y = DimVal + dim2
                LandPatrn.DimPts(iArtElem).Align = dim1
                LandPatrn.DimPts(iArtElem).Offset = DimMod.Lt
                LandPatrn.DimPts(iArtElem).Extend = DimMod.UpLt
                LandPatrn.DimPts(iArtElem).ForceOut = True
                LandPatrn.DimPts(iArtElem).Orient = DimMod.V
            Else
                iPin = 1
            End If
            'add P dim
            dim1 = 0
            iArtElem = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iArtElem)
            LandPatrn.DimPts(iArtElem).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(iArtElem).View = DimMod.Side
            LandPatrn.DimPts(iArtElem).PtA.X = dim1
            ' iPin is 2 or 1 from the branch above, so the pitch runs to pin 3 or to pin 2.
            LandPatrn.DimPts(iArtElem).PtA.Y = -ThisDoc.Comp.Pins.Pin(iPin).Loc.Y
            LandPatrn.DimPts(iArtElem).PtB.X = dim1
            LandPatrn.DimPts(iArtElem).PtB.Y = -ThisDoc.Comp.Pins.Pin(iPin + 1).Loc.Y
            LandPatrn.DimPts(iArtElem).Align = dim1
            LandPatrn.DimPts(iArtElem).Offset = DimMod.Lt + DimMod.Lt
            LandPatrn.DimPts(iArtElem).Extend = DimMod.DnLt
            LandPatrn.DimPts(iArtElem).Orient = DimMod.V
            LandPatrn.DimPts(iArtElem).ForceOut = True
            LandPatrn.DimPts(iArtElem).Value = "P"

            ' The W2 dimension is centred on the last pin only; the first pin's W2 row gets no
            ' dimension of its own. Unlike the W1 dimension, it extends DnLt.
            dim2 = ThisDoc.Comp.Dimens.W2.nom / 2
            DimVal = -ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.B).Loc.Y
            iArtElem = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iArtElem)
            LandPatrn.DimPts(iArtElem).Value = "W2"
            LandPatrn.DimPts(iArtElem).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(iArtElem).View = DimMod.Side
            LandPatrn.DimPts(iArtElem).PtA.X = dim1
            LandPatrn.DimPts(iArtElem).PtA.Y = DimVal - dim2
            LandPatrn.DimPts(iArtElem).PtB.X = dim1
            LandPatrn.DimPts(iArtElem).PtB.Y = DimVal + dim2
            LandPatrn.DimPts(iArtElem).Align = dim1
            LandPatrn.DimPts(iArtElem).Offset = DimMod.Lt
            LandPatrn.DimPts(iArtElem).Extend = DimMod.DnLt
            LandPatrn.DimPts(iArtElem).ForceOut = True
            LandPatrn.DimPts(iArtElem).Orient = DimMod.V
        ElseIf ThisDoc.Comp.Misc.BodyStyle = 1 Then 'special case for super small
            'add comp. outline
            Sq.size.W = ThisDoc.Comp.Dimens.H1.max
            Sq.size.H = ThisDoc.Comp.Dimens.W1.nom
            Loc.X = Sq.size.W / 2
            ' Style 1 reads pins 1 through B directly, with no one-pin shift, so RowOffset comes
            ' from pin 1.
            For ElemsIdx = 1 To ThisDoc.Comp.Pins.B
                iPin = ElemsIdx
                Loc.Y = ThisDoc.Comp.Pins.Pin(iPin).Loc.Y
                If Not BOk Then BOk = True : RowOffset = -Loc.Y
                If ThisDoc.Comp.Pins.Pin(iPin).bShow Then 'if bShow then add artwork
                    iArtElem = GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(iArtElem)
                    LandPatrn.Comp(iArtElem) = CreateRect(LayerNumber.Comp, Loc, DimMod.Side, Sq, 0, "", False)
                End If
            Next ElemsIdx

            'add body markings 

            Sq.size.H = (2 * ThisDoc.Comp.Dimens.W1.nom) / 3
            ' The markings are two thirds of W1.nom high and are drawn with the true flag, while
            ' the outlines above use false.
            Loc.X = Sq.size.W / 2
            For ElemsIdx = 1 To ThisDoc.Comp.Pins.B
                iPin = ElemsIdx
                ' BodyStyle is 1 in this branch, so iPin stays equal to ElemsIdx and the bShow
                ' test on Pin(ElemsIdx) refers to the same pin.
                If ThisDoc.Comp.Misc.BodyStyle = 3 Or ThisDoc.Comp.Misc.BodyStyle = 4 Then iPin += 1
                Loc.Y = ThisDoc.Comp.Pins.Pin(iPin).Loc.Y

                If ThisDoc.Comp.Pins.Pin(ElemsIdx).bShow Then 'if bShow then add artwork
                    iArtElem = GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(iArtElem)
                    LandPatrn.Comp(iArtElem) = CreateRect(LayerNumber.Comp, Loc, DimMod.Side, Sq, 0, "", True)
                End If
            Next ElemsIdx

            'add dims
            If ThisDoc.Comp.Pins.B > 1 Then
                ' Pitch runs between pins 1 and 2; the width dimension below is labelled "W"
                ' rather than "W1".
                iPin = 1
                dim1 = 0
                iArtElem = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(iArtElem)
                LandPatrn.DimPts(iArtElem).iLyr = LayerNumber.Comp
                LandPatrn.DimPts(iArtElem).View = DimMod.Side
                LandPatrn.DimPts(iArtElem).PtA.X = dim1
                LandPatrn.DimPts(iArtElem).PtA.Y = -ThisDoc.Comp.Pins.Pin(iPin).Loc.Y
                LandPatrn.DimPts(iArtElem).PtB.X = dim1
                LandPatrn.DimPts(iArtElem).PtB.Y = -ThisDoc.Comp.Pins.Pin(iPin + 1).Loc.Y
                LandPatrn.DimPts(iArtElem).Align = dim1
                LandPatrn.DimPts(iArtElem).Offset = DimMod.Lt + DimMod.Lt
                LandPatrn.DimPts(iArtElem).Extend = DimMod.DnLt
                LandPatrn.DimPts(iArtElem).Orient = DimMod.V
                LandPatrn.DimPts(iArtElem).ForceOut = True
                LandPatrn.DimPts(iArtElem).Value = "P"
            End If

            'add W dim
            dim1 = 0
            dim2 = ThisDoc.Comp.Dimens.W1.nom / 2
            iArtElem = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iArtElem)
            LandPatrn.DimPts(iArtElem).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(iArtElem).View = DimMod.Side
            LandPatrn.DimPts(iArtElem).PtA.X = dim1
            LandPatrn.DimPts(iArtElem).PtA.Y = RowOffset - dim2
            LandPatrn.DimPts(iArtElem).PtB.X = dim1
            LandPatrn.DimPts(iArtElem).PtB.Y = RowOffset + dim2
            LandPatrn.DimPts(iArtElem).Align = dim1
            LandPatrn.DimPts(iArtElem).Offset = DimMod.Lt
            LandPatrn.DimPts(iArtElem).Extend = DimMod.UpLt
            LandPatrn.DimPts(iArtElem).ForceOut = True
            LandPatrn.DimPts(iArtElem).Orient = DimMod.V
            LandPatrn.DimPts(iArtElem).Value = "W"
        Else 'everything else
            ' In the remaining styles every pin row is W1.nom tall, for pins 1 through B.
            Sq.size.W = ThisDoc.Comp.Dimens.H1.max
            Sq.size.H = ThisDoc.Comp.Dimens.W1.nom
            Loc.X = Sq.size.W / 2
            For ElemsIdx = 1 To ThisDoc.Comp.Pins.B
                Loc.Y = ThisDoc.Comp.Pins.Pin(ElemsIdx).Loc.Y
                If Not BOk Then BOk = True : RowOffset = -Loc.Y
                'add each pin art
                iArtElem = GetCompArtSize()
                ' A slot is added for every pin before bShow is checked, so a hidden pin other
                ' than 1 or 2 leaves its slot at the structure's default value.
                ReDim Preserve LandPatrn.Comp(iArtElem)
                If ThisDoc.Comp.Pins.Pin(ElemsIdx).bShow Then
                    LandPatrn.Comp(iArtElem) = CreateRect(LayerNumber.Comp, Loc, DimMod.Side, Sq, 0, "", True)
                ElseIf ElemsIdx = 1 Or ElemsIdx = 2 Then
                    ' Hidden pins 1 and 2, the pair the pitch dimension below spans, are still
                    ' drawn, with text "H" and the false flag.
                    LandPatrn.Comp(iArtElem) = CreateRect(LayerNumber.Comp, Loc, DimMod.Side, Sq, 0, "H", False)
                End If
            Next ElemsIdx

            'add dims
            If ThisDoc.Comp.Pins.B > 1 Then
                iPin = 1
                dim1 = 0
                iArtElem = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(iArtElem)
                LandPatrn.DimPts(iArtElem).iLyr = LayerNumber.Comp
                LandPatrn.DimPts(iArtElem).View = DimMod.Side
                LandPatrn.DimPts(iArtElem).PtA.X = dim1
                LandPatrn.DimPts(iArtElem).PtA.Y = -ThisDoc.Comp.Pins.Pin(iPin).Loc.Y
                LandPatrn.DimPts(iArtElem).PtB.X = dim1
                LandPatrn.DimPts(iArtElem).PtB.Y = -ThisDoc.Comp.Pins.Pin(iPin + 1).Loc.Y
                LandPatrn.DimPts(iArtElem).Align = dim1
                LandPatrn.DimPts(iArtElem).Offset = DimMod.Lt + DimMod.Lt
                LandPatrn.DimPts(iArtElem).Extend = DimMod.DnLt
                LandPatrn.DimPts(iArtElem).Orient = DimMod.V
                LandPatrn.DimPts(iArtElem).ForceOut = True
                LandPatrn.DimPts(iArtElem).Value = "P"
            End If

            'add W dim
            dim1 = 0
            dim2 = ThisDoc.Comp.Dimens.W1.nom / 2
            iArtElem = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iArtElem)
            LandPatrn.DimPts(iArtElem).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(iArtElem).View = DimMod.Side
            LandPatrn.DimPts(iArtElem).PtA.X = dim1
            LandPatrn.DimPts(iArtElem).PtA.Y = RowOffset - dim2
            LandPatrn.DimPts(iArtElem).PtB.X = dim1
            LandPatrn.DimPts(iArtElem).PtB.Y = RowOffset + dim2
            LandPatrn.DimPts(iArtElem).Align = dim1
            LandPatrn.DimPts(iArtElem).Offset = DimMod.Lt
            LandPatrn.DimPts(iArtElem).Extend = DimMod.UpLt
            LandPatrn.DimPts(iArtElem).ForceOut = True
            LandPatrn.DimPts(iArtElem).Orient = DimMod.V
            LandPatrn.DimPts(iArtElem).Value = "W"
        End If

        'add L2 dim
        DimVal = ThisDoc.Comp.Dimens.H1.max
        ' L2 spans the full body length, centred on Y = 0, at X = H1.max, so L2.nom = 1.0 gives
        ' -0.5 to 0.5. ForceOut is left unset on this record, unlike the others.
        dim2 = ThisDoc.Comp.Dimens.L2.nom / 2
        iArtElem = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iArtElem)
        LandPatrn.DimPts(iArtElem).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(iArtElem).View = DimMod.Side
        LandPatrn.DimPts(iArtElem).PtA.X = DimVal
        LandPatrn.DimPts(iArtElem).PtA.Y = -dim2
        LandPatrn.DimPts(iArtElem).PtB.X = DimVal
        LandPatrn.DimPts(iArtElem).PtB.Y = dim2
        LandPatrn.DimPts(iArtElem).Align = ThisDoc.Comp.Dimens.H1.max
        LandPatrn.DimPts(iArtElem).Offset = DimMod.Rt
        LandPatrn.DimPts(iArtElem).Extend = DimMod.UpRt
        LandPatrn.DimPts(iArtElem).Orient = DimMod.V
        LandPatrn.DimPts(iArtElem).Value = "L2"
    End Sub
#End Region

#Region " 2F Goals "

    '   //************************************************************
    '   // Procedure: Add2FGoalsTop
    '   //
    '   // Purpose:   Add 2f-goals to Landpatrn
    '   //
    '   //************************************************************
    Private Sub Add2FGoalsTop()
        ' Draws an L1.nom by L2.nom outline at the origin, then one shape per visible pin. A pin
        ' whose Map lies in the range CornerPins(0) to CornerPins(1) goes on the left edge; every
        ' other pin goes on the right.
        Dim iArtElem, ElemsIdx As Integer
        Dim col As Double
        Dim OrientAngle As Integer
        Dim Loc As New sLoc
        Loc.X = 0
        Loc.Y = 0
        Dim Outline As New sRect
        Outline.size.W = ThisDoc.Comp.Dimens.L1.nom
        Outline.size.H = ThisDoc.Comp.Dimens.L2.nom

        ' AddGoalArt returns the next Goals index, so ReDim Preserve must run before that slot is
        ' written.
        iArtElem = AddGoalArt()
        ReDim Preserve LandPatrn.Goals(iArtElem)

        LandPatrn.Goals(iArtElem) = CreateRect(LayerNumber.Goal, Loc, DimMod.Top, Outline, 0, "", False)

        ' col is half of L1.nom, the X of each outline edge; L1.nom = 2.0 puts the shapes at X =
        ' -1.0 and 1.0.
        col = ThisDoc.Comp.Dimens.L1.nom / 2

        ' Three line segments end at (T1, 0), (T1, -W1) and (0, -W1) relative to the placement
        ' point, tracing three sides of a T1 by W1 rectangle. The same pts are reused for every
        ' pin; only Loc and the angle change.
        Dim pts(2) As sPlySgmnt

        For ElemsIdx = 0 To 2 'For polygon
            pts(ElemsIdx).Type = Shape.Line.Name
        Next
        pts(0).Line.Endpoint.Y = 0
        pts(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom
        pts(2).Line.Endpoint.X = 0
        pts(2).Line.Endpoint.Y = pts(1).Line.Endpoint.Y
        pts(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T1.nom
        pts(1).Line.Endpoint.X = pts(0).Line.Endpoint.X

        ' The loop reads LandPatrn.Pins, not ThisDoc.Comp.Pins, over positions 1 to SigPos.
        For ElemsIdx = 1 To ThisDoc.Comp.Pins.SigPos
            If LandPatrn.Pins(ElemsIdx).bShow Then
                If LandPatrn.Pins(ElemsIdx).Map >= CornerPins(0) And _
                    LandPatrn.Pins(ElemsIdx).Map <= CornerPins(1) Then
                    ' On the left edge the shape starts W1/2 above the pin, so its W1 drop ends
                    ' W1/2 below it. For example, pin Y 0.5, W1 0.3 and col 1.0 give Loc (-1.0,
                    ' 0.65), spanning Y 0.35 to 0.65 and X -1.0 to -1.0 + T1.
                    Loc.Y = LandPatrn.Pins(ElemsIdx).Loc.Y + ThisDoc.Comp.Dimens.W1.nom / 2
                    Loc.X = -col
                    OrientAngle = 0
                Else
                    ' On the right edge the shape starts W1/2 below the pin at X = col and is
                    ' turned 180 degrees, mirroring the left-edge placement.
                    Loc.Y = LandPatrn.Pins(ElemsIdx).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
                    Loc.X = col
                    OrientAngle = 180
                End If

                iArtElem = AddGoalArt()
                ReDim Preserve LandPatrn.Goals(iArtElem)
                LandPatrn.Goals(iArtElem) = CreatePoly(LayerNumber.Goal, Loc, DimMod.Top, pts, 0, OrientAngle, False, "", False)
            End If
        Next

    End Sub 'Add2FGoals

#End Region
End Module
