' Builds drawing artwork for two kinds of parts: the assembly outline, per-pad land shapes and A/B
' dimensions of a single in-line package, and the top and front body outlines of a leaded
' oscillator. Each routine reads sizes from ThisDoc.Comp.Dimens and drafting settings from
' ThisDoc.Draft. Each appends its results to the shared LandPatrn arrays (Artworks, Comp, DimPts)
' by taking the next index from Artwork, growing the array with ReDim Preserve and storing the new
' item. Placement reads LandPatrn.Pins and CornerPins, so those must already hold pin locations
' when any routine here runs. CreateSipAsyOtl also leaves the chosen, rounded A and B sizes in the
' module-level AssyRef.
Option Strict Off
Option Explicit On

Imports System.Math
Imports LPCore
Imports LPCore.Data.Structures
Imports LP_Misc.Rounding
Imports LP_Misc.Translate

Partial Module Module_IPCalc

#Region "Add Silk-Screen-Assembly Outline (Single In-line Package) Land Pattern"

    'This procedure calculates the location and size of the silk screen rectangle.  It then simply calls the
    'create line procedure for the appropriate number of lines
    Private Sub CreateSipAsyOtl()
        ' AS_Orig2 serves as the start or centre point of each line, pad and outline drawn below.
        ' AS_Orig1 is only the second point passed to CreateLine.
        Dim AS_Orig1 As sLoc
        Dim AS_Orig2 As sLoc '<--Manipulated locations for creating lines
        Dim iLineArt As Integer
        Dim pinShape As Integer
        Dim iPin As Integer
        Dim AssyRef_Size As sRect
        Dim dString As String

        'Determine nomenclature for assembly reference with respect to component dimensions
        Select Case ThisDoc.Draft.AssyMap
            ' Max, Min or any other setting, which falls to nominal, picks the tolerance bound
            ' that sizes the reference. dString carries the matching resource suffix, which is
            ' appended to the A and B dimension labels at the end.
            Case AsyMapTo.Max
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.max
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.max
                dString = My.Resources.String_max
            Case AsyMapTo.Min
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.min
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.min
                dString = My.Resources.String_min
            Case Else
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.nom
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.nom
                dString = My.Resources.String_nom
        End Select

        ' Rounding to the AssyRnd step happens before the line-width check, so AssyRef holds the
        ' rounded size even when nothing is drawn.
        AssyRef.size.W = RoundOff(AssyRef.size.W, ThisDoc.Draft.AssyRnd)
        AssyRef.size.H = RoundOff(AssyRef.size.H, ThisDoc.Draft.AssyRnd)

        ' Not (x > 0) exits for zero and negative widths alike. The lines, pad shapes, outline and
        ' both dimensions below are all skipped in that case.
        If Not (ThisDoc.Draft.AsyLn > 0) Then Exit Sub 'No line created if linewidth = 0

        ' These are half of the reference width, used for the line start, and half a pitch, used
        ' as the vertical offset from pin 1's row. H here is not the body height.
        AssyRef_Size.size.W = AssyRef.size.W / 2
        AssyRef_Size.size.H = ThisDoc.Comp.Dimens.Pitch / 2

        'Start with top line considering Pin 1 position has the highest Y value
        AS_Orig2.Y = LandPatrn.Pins(1).Loc.Y
        AS_Orig2.X = -AssyRef_Size.size.W

        ' Pin 1's Y is compared with CornerPins(0).Y to pick the side. With pitch 2.54, pin 1 at
        ' 5.08 equal to the corner takes the Else branch, and the line sits at 3.81. Pin 1 at
        ' -5.08 with the corner at 5.08 puts the line at -3.81.
        If LandPatrn.Pins(1).Loc.Y < CornerPins(0).Y Then
            'Therefore, Pin 1 is on the bottom and we must offset the top line by a pitch
            AS_Orig2.Y += AssyRef_Size.size.H
        Else
            AS_Orig2.Y -= AssyRef_Size.size.H
        End If

        ' Both lines get this same second point, full reference width and zero height. Only the
        ' start Y changes between them.
        AS_Orig1.X = AssyRef.size.W
        AS_Orig1.Y = 0

        'Top line is Silk-Screen Assembly Reference Rectangle from previous calculation
        iLineArt = Artwork.GetArtworkSize
        ReDim Preserve LandPatrn.Artworks(iLineArt)
        LandPatrn.Artworks(iLineArt) = Artwork.CreateLine(LayerNumber.ADT, AS_Orig2, DimMod.Top, AS_Orig1, ThisDoc.Draft.AsyLn, "")

        'Create the bottom line only if the pin 1 position is neither at the Top Left \ Top Right of the component
        If LandPatrn.Pins(1).Loc.Y <> CornerPins(0).Y Or LandPatrn.Pins(1).Loc.Y <> CornerPins(0).Y Then
            AS_Orig2.Y -= ThisDoc.Comp.Dimens.Pitch
            iLineArt = Artwork.GetArtworkSize
            ReDim Preserve LandPatrn.Artworks(iLineArt)
            LandPatrn.Artworks(iLineArt) = Artwork.CreateLine(LayerNumber.ADT, AS_Orig2, DimMod.Top, AS_Orig1, ThisDoc.Draft.AsyLn, "")
        End If

        'Is user defined to use land pattern for Reference Byte
        If ThisDoc.Proc.Setting.LandsOnAssembly = 2 Then
            'Reuse Assembly reference size variable for pad dimensions (reduced by the line width)
            AssyRef_Size.size.W = LandPatrn.Dimens.Y1 - ThisDoc.Draft.AsyLn
            AssyRef_Size.size.H = LandPatrn.Dimens.X1 - ThisDoc.Draft.AsyLn
            ' Pins are read from index 1 up, and pins with bShow False get no shape. Rectangles
            ' are drawn without rotation, while oblongs take the pin's Rot.
            For iPin = 1 To UBound(LandPatrn.Pins)
                If LandPatrn.Pins(iPin).bShow = True Then
                    AS_Orig2.X = LandPatrn.Pins(iPin).Loc.X
                    AS_Orig2.Y = LandPatrn.Pins(iPin).Loc.Y
                    ' Pin 1 has its own shape setting, so it can differ from the other pads. A
                    ' value of 1 means rectangle and any other value gives an oblong.
                    Select Case iPin
                        Case 1 'Determine pin 1 shape based on the reference byte
                            pinShape = ThisDoc.Proc.Setting.Pin1Shape
                        Case Else 'Determine pad shape based on the reference byte
                            pinShape = ThisDoc.Proc.Setting.PadShape
                    End Select
                    iLineArt = Artwork.GetArtworkSize
                    ReDim Preserve LandPatrn.Artworks(iLineArt)
                    If pinShape = 1 Then
                        LandPatrn.Artworks(iLineArt) = Artwork.CreateRect(LayerNumber.ADT, AS_Orig2, DimMod.Top, AssyRef_Size, ThisDoc.Draft.AsyLn, "", False)
                    Else
                        LandPatrn.Artworks(iLineArt) = Artwork.CreateObl(LayerNumber.ADT, AS_Orig2, DimMod.Top, AssyRef_Size, ThisDoc.Draft.AsyLn, LandPatrn.Pins(iPin).Rot)
                    End If
                End If
            Next
        End If

        'Create dimension on the x-y plane for the component size
        AS_Orig2.X = 0
        AS_Orig2.Y = 0
        AssyRef_Size.size.W = AssyRef.size.W
        AssyRef_Size.size.H = AssyRef.size.H
        iLineArt = Artwork.GetArtworkSize
        ReDim Preserve LandPatrn.Artworks(iLineArt)
        LandPatrn.Artworks(iLineArt) = Artwork.CreateRect(LayerNumber.ADT, AS_Orig2, DimMod.Top, AssyRef_Size, ThisDoc.Draft.AsyLn, "", False)

        'Add dimension String for the assembly reference size
        iLineArt = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iLineArt)
        LandPatrn.DimPts(iLineArt).iLyr = LayerNumber.ADT
        LandPatrn.DimPts(iLineArt).View = "T"
        LandPatrn.DimPts(iLineArt).PtA.X = -AssyRef_Size.size.W / 2
        LandPatrn.DimPts(iLineArt).PtA.Y = -AssyRef_Size.size.H / 2
        LandPatrn.DimPts(iLineArt).PtB.X = -LandPatrn.DimPts(iLineArt).PtA.X
        LandPatrn.DimPts(iLineArt).PtB.Y = LandPatrn.DimPts(iLineArt).PtA.Y
        LandPatrn.DimPts(iLineArt).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.AsyLn) / 2)
        LandPatrn.DimPts(iLineArt).Offset = DimMod.Up
        LandPatrn.DimPts(iLineArt).Extend = DimMod.Lt
        LandPatrn.DimPts(iLineArt).Orient = DimMod.H
        LandPatrn.DimPts(iLineArt).Value = "A" & dString

        ' The B dimension runs up the right edge from (W/2, -H/2) to (W/2, H/2) and is aligned at
        ' plus half of V1 plus the line width.
        iLineArt = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iLineArt)
        LandPatrn.DimPts(iLineArt).iLyr = LayerNumber.ADT
        LandPatrn.DimPts(iLineArt).View = "T"
        LandPatrn.DimPts(iLineArt).PtA.X = AssyRef_Size.size.W / 2
        LandPatrn.DimPts(iLineArt).PtA.Y = -AssyRef_Size.size.H / 2
        LandPatrn.DimPts(iLineArt).PtB.X = LandPatrn.DimPts(iLineArt).PtA.X
        LandPatrn.DimPts(iLineArt).PtB.Y = -LandPatrn.DimPts(iLineArt).PtA.Y
        LandPatrn.DimPts(iLineArt).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.AsyLn) / 2
        LandPatrn.DimPts(iLineArt).Offset = DimMod.Up
        LandPatrn.DimPts(iLineArt).Extend = DimMod.DnRt
        LandPatrn.DimPts(iLineArt).Orient = DimMod.V
        LandPatrn.DimPts(iLineArt).Value = "B" & dString

    End Sub
#End Region

#Region "Add Top Lead Oscillator Component Body Outline Land Pattern"
    'Add top outline of component body for the Oscillator land pattern
    Private Sub AddTh_OscCompTop()
        Dim iCompArt As Integer
        Dim iPin As Integer
        Dim aPoly() As sPlySgmnt
        Dim Loc As sLoc
        Dim CalcCir As sCirc
        Const iTopLyr As Integer = 21 ' Top component body outline = layer 21
        Dim JacketChamf As Double
        Dim CompRect As sRect

        ' The outer body is nominal A by B, and its corner arcs use a fixed 2.54 diameter with
        ' radius 1.27. Loc is the top-left corner, and every segment endpoint below is an offset
        ' from it.
        With CompRect.size
            .W = ThisDoc.Comp.Dimens.A.nom
            .H = ThisDoc.Comp.Dimens.B.nom
            .halfW = CalcHalf(.W)
            .halfH = CalcHalf(.H)
        End With
        CalcCir.D = 2.54
        CalcCir.R = CalcHalf(CalcCir.D)
        Loc.X = -CompRect.size.halfW
        Loc.Y = CompRect.size.halfH

        'Obtain Component Body overall dimensions A x B and diameter of chamfer
        ReDim aPoly(6)
        aPoly(0).Type = Shape.Line.Name
        aPoly(0).Line.Endpoint.X = Round5(CompRect.size.W - CalcCir.R)
        aPoly(0).Line.Endpoint.Y = 0
        aPoly(1).Type = Shape.Circ.Name
        aPoly(1).Circ.D = CalcCir.D
        aPoly(1).Circ.StartAngle = 270
        aPoly(1).Circ.Sweep = 90

        aPoly(2).Type = Shape.Line.Name
        aPoly(2).Line.Endpoint.X = CompRect.size.W
        aPoly(2).Line.Endpoint.Y = -Round5(CompRect.size.H - CalcCir.R)
        aPoly(3).Type = Shape.Circ.Name
        aPoly(3).Circ.D = CalcCir.D
        aPoly(3).Circ.StartAngle = 0
        aPoly(3).Circ.Sweep = 90

        aPoly(4).Type = Shape.Line.Name
        aPoly(4).Line.Endpoint.X = CalcCir.R
        aPoly(4).Line.Endpoint.Y = -CompRect.size.H
        aPoly(5).Type = Shape.Circ.Name
        aPoly(5).Circ.D = CalcCir.D
        aPoly(5).Circ.StartAngle = 90
        aPoly(5).Circ.Sweep = 90

        aPoly(6).Type = Shape.Line.Name
        aPoly(6).Line.Endpoint.X = 0
        aPoly(6).Line.Endpoint.Y = 0

        iCompArt = Artwork.GetCompArtSize
        ReDim Preserve LandPatrn.Comp(iCompArt)
        LandPatrn.Comp(iCompArt) = Artwork.CreatePoly(iTopLyr, Loc, DimMod.Top, aPoly, 0, 0, True, "", False)

        'Obtain Component Body overall Jacket outline dimensions
        'Assume max jacket chamfer to draw outline
        JacketChamf = 0.5
        CompRect.size.W = ThisDoc.Comp.Dimens.A.nom - 2 * JacketChamf
        CompRect.size.H = ThisDoc.Comp.Dimens.B.nom - 2 * JacketChamf

        CompRect.size.halfW = CalcHalf(CompRect.size.W)
        CompRect.size.halfH = CalcHalf(CompRect.size.H)
        CalcCir.D = CalcCir.D - JacketChamf
        CalcCir.R = CalcHalf(CalcCir.D)
        Loc.X = -CompRect.size.halfW + CalcCir.R
        Loc.Y = CompRect.size.halfH

        ' Eight segments round all four corners. For A 10: W is 9 and Loc.X = -4.5 + 1.02 = -3.48.
        ' The first line ends at offset Round5(6.96), about 3.48 absolute, and the second at
        ' offset 7.98, the inset right edge 4.5. The line to (-R, -R) reaches the left edge 1.02
        ' below the top, and the final arc closes back to Loc.
        ReDim aPoly(7)
        aPoly(0).Type = Shape.Line.Name
        aPoly(0).Line.Endpoint.X = Round5(CompRect.size.W - CalcCir.D)
        aPoly(0).Line.Endpoint.Y = 0

        aPoly(1).Type = Shape.Circ.Name
        aPoly(1).Circ.D = CalcCir.D
        aPoly(1).Circ.StartAngle = 270
        aPoly(1).Circ.Sweep = 90

        aPoly(2).Type = Shape.Line.Name
        aPoly(2).Line.Endpoint.X = CompRect.size.W - CalcCir.R
        aPoly(2).Line.Endpoint.Y = -Round5(CompRect.size.H - CalcCir.R)

        aPoly(3).Type = Shape.Circ.Name
        aPoly(3).Circ.D = CalcCir.D
        aPoly(3).Circ.StartAngle = 0
        aPoly(3).Circ.Sweep = 90

        aPoly(4).Type = Shape.Line.Name
        aPoly(4).Line.Endpoint.X = 0
        aPoly(4).Line.Endpoint.Y = -CompRect.size.H

        aPoly(5).Type = Shape.Circ.Name
        aPoly(5).Circ.D = CalcCir.D
        aPoly(5).Circ.StartAngle = 90
        aPoly(5).Circ.Sweep = 90

        aPoly(6).Type = Shape.Line.Name
        aPoly(6).Line.Endpoint.X = -CalcCir.R
        aPoly(6).Line.Endpoint.Y = -CalcCir.R

        aPoly(7).Type = Shape.Circ.Name
        aPoly(7).Circ.D = CalcCir.D
        aPoly(7).Circ.StartAngle = 180
        aPoly(7).Circ.Sweep = 90

        iCompArt = Artwork.GetCompArtSize
        ReDim Preserve LandPatrn.Comp(iCompArt)
        LandPatrn.Comp(iCompArt) = Artwork.CreatePoly(iTopLyr, Loc, DimMod.Top, aPoly, 0, 0, True, "", False)

        'Add Pin 1 dot
        CalcCir.D = ThisDoc.Comp.Dimens.d2.nom
        JacketChamf = ThisDoc.Comp.Dimens.L1.half
        For iPin = 1 To UBound(LandPatrn.Pins)
            If LandPatrn.Pins(iPin).bShow = True Then
                Loc.Y = LandPatrn.Pins(iPin).Loc.Y
                If LandPatrn.Pins(iPin).Loc.X < 0 Then
                    Loc.X = -JacketChamf
                Else
                    Loc.X = JacketChamf
                End If
                iCompArt = Artwork.GetCompArtSize
                ReDim Preserve LandPatrn.Comp(iCompArt)
                LandPatrn.Comp(iCompArt) = Artwork.CreateCircle(iTopLyr, Loc, DimMod.Top, CalcCir, 0, "", False)
            End If
        Next

        ' The TC dimension runs from CornerPins(0) to CornerPins(3), with both Y values lowered by
        ' half of d2. The Y of CornerPins(0) is negated first, while CornerPins(3).Y is used as
        ' is. Align here uses CyLn rather than AsyLn.
        iCompArt = Artwork.GetDimArtSize
        ReDim Preserve LandPatrn.DimPts(iCompArt)
        LandPatrn.DimPts(iCompArt).iLyr = iTopLyr '--artwork information
        LandPatrn.DimPts(iCompArt).View = DimMod.Top
        LandPatrn.DimPts(iCompArt).PtA.X = CornerPins(0).X
        LandPatrn.DimPts(iCompArt).PtA.Y = -CornerPins(0).Y - ThisDoc.Comp.Dimens.d2.half
        LandPatrn.DimPts(iCompArt).PtB.X = CornerPins(3).X
        LandPatrn.DimPts(iCompArt).PtB.Y = CornerPins(3).Y - ThisDoc.Comp.Dimens.d2.half
        LandPatrn.DimPts(iCompArt).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2) 'Set dimension line respect to where label is called out.
        LandPatrn.DimPts(iCompArt).Offset = DimMod.Up
        LandPatrn.DimPts(iCompArt).Extend = DimMod.Lt
        LandPatrn.DimPts(iCompArt).Orient = DimMod.H
        LandPatrn.DimPts(iCompArt).Value = "TC"

    End Sub
#End Region

#Region "Add Front Lead Oscillator Component Body Outline Land Pattern"
    ''' <summary>
    ''' Draws the oscillator's front view in order: mounting plane, body, two leads, step arcs and a
    ''' full-width line at h2.max. It then adds the A, H and K dimensions.
    ''' </summary>
    Private Sub AddTh_OscCompFront()
        Const iTopLyr As Integer = 21
        Dim iCompArt As Integer
        Dim CalcCir As sCirc
        Dim aPoly() As sPlySgmnt
        Dim BodyLoc As sLoc
        Dim BodyRect As sRect
        Dim BodyLength As Double
        Dim JacketWidth As Double
        Dim MountPlaneToJacket As Double
        Dim MountingPlaneToOrigin As Double
        Dim FirstPinLoc As sLoc
        Dim BodyLeadL As Double

        'Add Mounting Plane for Oscillator
        JacketWidth = 0.5
        MountPlaneToJacket = JacketWidth / 2
        BodyRect.Size.H = JacketWidth
        BodyRect.Size.W = ThisDoc.Comp.Dimens.A.nom
        BodyRect.Size.halfH = BodyRect.Size.H / 2
        BodyRect.Size.halfW = BodyRect.Size.W / 2
        BodyLoc.X = 0
        BodyLoc.Y = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.K.min + BodyRect.Size.halfH

        iCompArt = Artwork.GetCompArtSize
        ReDim Preserve LandPatrn.Comp(iCompArt)
        LandPatrn.Comp(iCompArt) = Artwork.CreateRect(iTopLyr, BodyLoc, DimMod.Front, BodyRect, 0, "", False)

        'Obtain Component Body overall dimensions A x J and diameter of chamfer
        CalcCir.D = 2
        CalcCir.R = CalcHalf(CalcCir.D)

        BodyLength = ThisDoc.Comp.Dimens.A.nom - (2 * JacketWidth)
        BodyLeadL = ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min - JacketWidth

        ReDim aPoly(4)

        BodyLoc.X = -BodyRect.Size.halfW + JacketWidth
        BodyLoc.Y += BodyRect.Size.halfH

        ' Five segments run up the left side, round the top-left corner, cross the top, round the
        ' top-right corner and end at (BodyLength, 0). No segment is listed along the bottom,
        ' which lies on the mounting plane.
        aPoly(0).Type = Shape.Line.Name
        aPoly(0).Line.Endpoint.X = 0
        aPoly(0).Line.Endpoint.Y = BodyLeadL - CalcCir.R

        aPoly(1).Type = Shape.Circ.Name
        aPoly(1).Circ.D = CalcCir.D
        aPoly(1).Circ.StartAngle = 180
        aPoly(1).Circ.Sweep = 90

        aPoly(2).Type = Shape.Line.Name
        aPoly(2).Line.Endpoint.X = BodyLength - CalcCir.R
        aPoly(2).Line.Endpoint.Y = BodyLeadL

        aPoly(3).Type = Shape.Circ.Name
        aPoly(3).Circ.D = CalcCir.D
        aPoly(3).Circ.StartAngle = 270
        aPoly(3).Circ.Sweep = 90

        aPoly(4).Type = Shape.Line.Name
        aPoly(4).Line.Endpoint.X = BodyLength
        aPoly(4).Line.Endpoint.Y = 0

        iCompArt = Artwork.GetCompArtSize
        ReDim Preserve LandPatrn.Comp(iCompArt)
        LandPatrn.Comp(iCompArt) = Artwork.CreatePoly(iTopLyr, BodyLoc, DimMod.Front, aPoly, 0, 0, True, "", False)

        ReDim aPoly(2)
        'Add circle to ensure the correct aspect of the package.
        BodyLoc.X = -LandPatrn.Dimens.halfC1 - ThisDoc.Comp.Dimens.d2.half
        BodyLoc.Y = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.K.min

        aPoly(0).Type = Shape.Line.Name
        aPoly(0).Line.Endpoint.X = 0
        aPoly(0).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.h2.max - ThisDoc.Comp.Dimens.K.min + ThisDoc.Comp.Dimens.d2.half

        aPoly(1).Type = Shape.Circ.Name
        aPoly(1).Circ.D = ThisDoc.Comp.Dimens.d2.nom
        aPoly(1).Circ.StartAngle = 180
        aPoly(1).Circ.Sweep = -180

        aPoly(2).Type = Shape.Line.Name
        aPoly(2).Line.Endpoint.X = ThisDoc.Comp.Dimens.d2.nom
        aPoly(2).Line.Endpoint.Y = 0

        iCompArt = Artwork.GetCompArtSize
        ReDim Preserve LandPatrn.Comp(iCompArt)
        LandPatrn.Comp(iCompArt) = Artwork.CreatePoly(iTopLyr, BodyLoc, DimMod.Front, aPoly, 0, 0, True, "", False)

        ' Only X changes and the endpoints are offsets, so the same aPoly draws the matching lead
        ' centred on +C1/2.
        BodyLoc.X = LandPatrn.Dimens.halfC1 - ThisDoc.Comp.Dimens.d2.half

        'Add circle to ensure the correct aspect of the package.
        iCompArt = Artwork.GetCompArtSize
        ReDim Preserve LandPatrn.Comp(iCompArt)
        LandPatrn.Comp(iCompArt) = Artwork.CreatePoly(iTopLyr, BodyLoc, DimMod.Front, aPoly, 0, 0, True, "", False)

        'Add Tapered step extension
        CalcCir.R = ThisDoc.Comp.Dimens.K.min
        CalcCir.D = 2 * CalcCir.R
        CalcCir.StartAngle = 0
        CalcCir.Sweep = 180
        BodyLoc.Y = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.K.min 'Circle center
        BodyLoc.X = CornerPins(1).X + ThisDoc.Comp.Dimens.d2.nom + CalcCir.R

        iCompArt = Artwork.GetCompArtSize
        ReDim Preserve LandPatrn.Comp(iCompArt)
        LandPatrn.Comp(iCompArt) = Artwork.CreateCircle(iTopLyr, BodyLoc, DimMod.Front, CalcCir, 0, "", False)

        BodyLoc.X = CornerPins(2).X - ThisDoc.Comp.Dimens.d2.nom - CalcCir.R
        iCompArt = Artwork.GetCompArtSize
        ReDim Preserve LandPatrn.Comp(iCompArt)
        LandPatrn.Comp(iCompArt) = Artwork.CreateCircle(iTopLyr, BodyLoc, DimMod.Front, CalcCir, 0, "", False)

        'Ensure symmetry about the origin to allow proper comp. orientation.
        BodyLoc.X = -ThisDoc.Comp.Dimens.A.half
        BodyLoc.Y = ThisDoc.Comp.Dimens.h2.max
        FirstPinLoc.X = ThisDoc.Comp.Dimens.A.nom
        FirstPinLoc.Y = 0

        iCompArt = Artwork.GetCompArtSize
        ReDim Preserve LandPatrn.Comp(iCompArt)
        LandPatrn.Comp(iCompArt) = Artwork.CreateLine(iTopLyr, BodyLoc, DimMod.Front, FirstPinLoc, 0, "H")

        ' BodyLength is reused here to hold -(h2.max + K.min + 0.5), the negated top of the
        ' mounting plane, e.g. -3.5. The A dimension runs between X -A/2 and A/2 at that Y, and
        ' the dimension points in this routine use negated heights.
        BodyLength = -ThisDoc.Comp.Dimens.h2.max - ThisDoc.Comp.Dimens.K.min - JacketWidth
        MountingPlaneToOrigin = ThisDoc.Comp.Dimens.A.half

        iCompArt = Artwork.GetDimArtSize
        ReDim Preserve LandPatrn.DimPts(iCompArt)
        LandPatrn.DimPts(iCompArt).iLyr = iTopLyr
        LandPatrn.DimPts(iCompArt).View = DimMod.Front
        LandPatrn.DimPts(iCompArt).PtA.X = -MountingPlaneToOrigin
        LandPatrn.DimPts(iCompArt).PtA.Y = BodyLength
        LandPatrn.DimPts(iCompArt).PtB.X = MountingPlaneToOrigin
        LandPatrn.DimPts(iCompArt).PtB.Y = BodyLength
        LandPatrn.DimPts(iCompArt).Align = -ThisDoc.Comp.Dimens.h2.max - ThisDoc.Comp.Dimens.H1.max  'Set dimension line respect to where label is called out.
        LandPatrn.DimPts(iCompArt).Offset = DimMod.Up
        LandPatrn.DimPts(iCompArt).Extend = DimMod.Rt
        LandPatrn.DimPts(iCompArt).Orient = DimMod.H
        LandPatrn.DimPts(iCompArt).Value = "A" 'call out A dimension at bottom of view

        ' H runs from -h2.max - H1.max up to -h2.max, a length of H1.max, e.g. 10 with the values
        ' above. Its lower point sits 1 to the right of -A/2.
        iCompArt = Artwork.GetDimArtSize
        ReDim Preserve LandPatrn.DimPts(iCompArt)
        LandPatrn.DimPts(iCompArt).iLyr = iTopLyr
        LandPatrn.DimPts(iCompArt).View = DimMod.Front
        LandPatrn.DimPts(iCompArt).PtA.X = -ThisDoc.Comp.Dimens.A.half + 1
        LandPatrn.DimPts(iCompArt).PtA.Y = -ThisDoc.Comp.Dimens.h2.max - ThisDoc.Comp.Dimens.H1.max
        LandPatrn.DimPts(iCompArt).PtB.X = -ThisDoc.Comp.Dimens.A.half
        LandPatrn.DimPts(iCompArt).PtB.Y = -ThisDoc.Comp.Dimens.h2.max
        LandPatrn.DimPts(iCompArt).Align = -LandPatrn.Dimens.V1 / 2   'Set dimension line respect to where label is called out.
        LandPatrn.DimPts(iCompArt).Offset = DimMod.Lt
        LandPatrn.DimPts(iCompArt).Extend = DimMod.DnLt
        LandPatrn.DimPts(iCompArt).Orient = DimMod.V
        LandPatrn.DimPts(iCompArt).Value = "H"

        ' K spans -h2.max - K.min to -h2.max at X = A/2, a length of K.min, on the side opposite
        ' H.
        iCompArt = Artwork.GetDimArtSize
        ReDim Preserve LandPatrn.DimPts(iCompArt)
        LandPatrn.DimPts(iCompArt).iLyr = iTopLyr
        LandPatrn.DimPts(iCompArt).View = DimMod.Front
        LandPatrn.DimPts(iCompArt).PtA.X = ThisDoc.Comp.Dimens.A.half
        LandPatrn.DimPts(iCompArt).PtA.Y = -ThisDoc.Comp.Dimens.h2.max - ThisDoc.Comp.Dimens.K.min
        LandPatrn.DimPts(iCompArt).PtB.X = LandPatrn.DimPts(iCompArt).PtA.X
        LandPatrn.DimPts(iCompArt).PtB.Y = -ThisDoc.Comp.Dimens.h2.max
        LandPatrn.DimPts(iCompArt).Align = LandPatrn.Dimens.V1 / 2   'Set dimension line respect to where label is called out.
        LandPatrn.DimPts(iCompArt).Offset = DimMod.Rt
        LandPatrn.DimPts(iCompArt).Extend = DimMod.UpRt
        LandPatrn.DimPts(iCompArt).Orient = DimMod.V
        LandPatrn.DimPts(iCompArt).Value = "K"

    End Sub
#End Region

End Module
