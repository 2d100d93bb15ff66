' Builds the drawing primitives (lines, polylines, circles, thermals, text) as sArt records, and
' uses them to draw hatch fills and side-view lead outlines into the shared land pattern. Every
' Create* function returns a new sArt with its coordinates and width rounded first. Exceptions
' inside its Try are reported through ReportExceptionCatched, and whatever fields were already set
' are returned. The hatch and lead routines read sizes from ThisDoc and append to LandPatrn
' arrays. Each append follows one order: a Get*Size call gives the next free index, ReDim Preserve
' grows the array to that index, then the new record is stored there. The size helpers return 0
' for an array that is still Nothing, so the first append creates the array.
Imports System.Math
Imports LPCore
Imports LPCore.Data
Imports LPCore.Data.ModelFunctions.Structures
Imports LPWControlLibrary
Imports LP_Misc
Imports LPCore.Capabilities
Imports LPCore.Data.Structures
Imports LPCore.Content
Imports LPCore.Dime
Partial Module Artwork

    ''' <summary>
    ''' Rounds the origin, width and endpoint with Round5 before storing them, so two lines built
    ''' from nearly equal inputs store identical coordinates. The endpoint goes into Line.Endpoint
    ''' as given and is not moved by the origin here.
    ''' </summary>
    Public Function CreateLine(ByVal iLyr As LayerNumber, ByVal Origin As sLoc, ByVal View As String, ByVal Loc As sLoc, Optional ByVal W As Double = 0, Optional ByVal ArtType As String = "") As sArt
        CreateLine = New sArt
        Origin.X = Rounding.Round5(Origin.X)
        Origin.Y = Rounding.Round5(Origin.Y)
        W = Rounding.Round5(W)
        Loc.X = Rounding.Round5(Loc.X)
        Loc.Y = Rounding.Round5(Loc.Y)
        ' A failure in the field assignments is reported and not rethrown, so callers always get
        ' an sArt back, possibly only partly filled.
        Try
            CreateLine.iLyr = iLyr
            CreateLine.Origin.X = Origin.X
            CreateLine.Origin.Y = Origin.Y
            CreateLine.View = View
            CreateLine.Size.W = W
            CreateLine.Type = Shape.Line.Name
            CreateLine.Line.Endpoint.X = Loc.X
            CreateLine.Line.Endpoint.Y = Loc.Y
            CreateLine.ArtType = ArtType
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Function

    ''' <summary>
    ''' Rounds only the origin and width up front. Each segment is rounded inside the loop, with
    ''' RoundOff at 0.001 rather than Round5. A Segments array that is Nothing makes UBound throw,
    ''' which the Catch reports.
    ''' </summary>
    Public Function CreatePoly(ByVal iLyr As LayerNumber, ByVal Origin As sLoc, ByVal View As String, ByVal Segments() As sPlySgmnt, Optional ByVal W As Double = 0, Optional ByVal Rot As Double = 0, Optional ByVal Closed As Boolean = False, Optional ByVal ArtType As String = "", Optional ByVal Fill As Boolean = False) As sArt
        CreatePoly = New sArt
        Origin.X = Rounding.Round5(Origin.X)
        Origin.Y = Rounding.Round5(Origin.Y)
        W = Rounding.Round5(W)
        Dim i As Integer, X As Double, Y As Double
        Try
            CreatePoly.Type = Shape.PolyLn.Name
            CreatePoly.iLyr = iLyr
            CreatePoly.Origin.X = Origin.X
            CreatePoly.Origin.Y = Origin.Y
            CreatePoly.View = View
            CreatePoly.Size.W = W
            ' CInt rounds Rot to the nearest whole number, so a fractional rotation is not kept.
            CreatePoly.Rot = CInt(Rot)
            CreatePoly.PolyLine.Closed = Closed
            CreatePoly.ArtType = ArtType
            CreatePoly.Filled = Fill

            Dim iSgmnts As Integer
            ' The output segment array is sized to match the input. A segment whose Type is
            ' neither Circ nor Line is skipped by the Select and keeps its default fields in the
            ' output.
            iSgmnts = UBound(Segments)
            ReDim CreatePoly.PolyLine.Segments(iSgmnts)
            For i = 0 To iSgmnts
                ' An arc keeps its start angle and sweep as given; only its diameter is rounded. A
                ' line keeps only its rounded endpoint.
                Select Case Segments(i).Type
                    Case Shape.Circ.Name
                        Segments(i).Circ.D = Rounding.RoundOff(Segments(i).Circ.D, 0.001)
                        CreatePoly.PolyLine.Segments(i).Type = Shape.Circ.Name
                        CreatePoly.PolyLine.Segments(i).Circ.D = Segments(i).Circ.D
                        CreatePoly.PolyLine.Segments(i).Circ.StartAngle = Segments(i).Circ.StartAngle
                        CreatePoly.PolyLine.Segments(i).Circ.Sweep = Segments(i).Circ.Sweep
                    Case Shape.Line.Name
                        X = Rounding.RoundOff(Segments(i).Line.Endpoint.X, 0.001)
                        Y = Rounding.RoundOff(Segments(i).Line.Endpoint.Y, 0.001)
                        CreatePoly.PolyLine.Segments(i).Type = Shape.Line.Name
                        CreatePoly.PolyLine.Segments(i).Line.Endpoint.X = X
                        CreatePoly.PolyLine.Segments(i).Line.Endpoint.Y = Y
                End Select
            Next i
            ' After the loop, i equals iSgmnts + 1, so the ReDim Preserve below adds exactly one
            ' slot after the copied segments.
            If Closed Then
                ' Closing adds a final line back to the local (0,0) only when the last input
                ' segment does not already end there. A shape that already returns to (0,0) gets
                ' no zero-length closing segment.
                If Not (Segments(iSgmnts).Line.Endpoint.X = 0.0 And Segments(iSgmnts).Line.Endpoint.Y = 0.0) Then
                    ReDim Preserve CreatePoly.PolyLine.Segments(i)
                    CreatePoly.PolyLine.Segments(i).Type = Shape.Line.Name
                    CreatePoly.PolyLine.Segments(i).Line.Endpoint.X = 0.0
                    CreatePoly.PolyLine.Segments(i).Line.Endpoint.Y = 0.0
                End If
            End If
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Function

    ''' <summary>
    ''' Rounds origin, diameter and width. StartAngle and Sweep are copied unrounded, so a partial
    ''' arc can be described by the same record type.
    ''' </summary>
    Public Function CreateCircle(ByVal iLyr As LayerNumber, ByVal Origin As sLoc, ByVal View As String, ByVal Circ As sCirc, Optional ByVal W As Double = 0, Optional ByVal ArtType As String = "", Optional ByVal Fill As Boolean = False) As sArt
        CreateCircle = New sArt
        Origin.X = Rounding.Round5(Origin.X)
        Origin.Y = Rounding.Round5(Origin.Y)
        Circ.D = Rounding.Round5(Circ.D)
        W = Rounding.Round5(W)
        Try
            CreateCircle.iLyr = iLyr
            CreateCircle.Origin.X = Origin.X
            CreateCircle.Origin.Y = Origin.Y
            CreateCircle.View = View
            CreateCircle.Circ.D = Circ.D
            CreateCircle.Circ.Sweep = Circ.Sweep
            CreateCircle.Circ.StartAngle = Circ.StartAngle
            CreateCircle.Size.W = W
            CreateCircle.ArtType = ArtType
            CreateCircle.Filled = Fill
            CreateCircle.Type = Shape.Circ.Name
            ' Each circle from here is marked as a wire-frame entity with Centroid off, even when
            ' Fill is True.
            CreateCircle.eEntityRepresentationType = sArt.EntityRepresentationType_e.WireFrame_e
            CreateCircle.Centroid = False
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Function

    ''' <summary>
    ''' Values are copied without rounding. The thermal is fixed to the inner-thermal layer and the
    ''' top view, with four spokes starting at 45 degrees. Its inner and outer diameters and spoke
    ''' width come straight from the through-hole record.
    ''' </summary>
    Public Function CreateRoundThermal(ByVal Origin As sLoc, ByVal PTH As sThruHole) As sArt
        CreateRoundThermal = New sArt
        Try
            CreateRoundThermal.iLyr = LayerNumber.InrTh
            CreateRoundThermal.Origin.X = Origin.X
            CreateRoundThermal.Origin.Y = Origin.Y
            CreateRoundThermal.View = DimMod.Top
            CreateRoundThermal.Filled = True
            CreateRoundThermal.Thrml.IDX = PTH.ThIDX
            CreateRoundThermal.Thrml.ODX = PTH.ThODX
            CreateRoundThermal.Thrml.SpokeW = PTH.SpokeW
            CreateRoundThermal.Thrml.SpokeAng = 45
            CreateRoundThermal.Thrml.NoSpokes = 4
            CreateRoundThermal.Type = Shape.CircThrml.Name
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Function

    ''' <summary>
    ''' Origin, height and width are rounded, while Rot stays an Integer and is stored unchanged.
    ''' </summary>
    Public Function CreateText(ByVal iLyr As LayerNumber, ByVal Origin As sLoc, ByVal View As String, ByVal H As Double, ByVal W As Double, ByVal Rot As Integer, ByVal Text As String) As sArt
        CreateText = New sArt
        Origin.X = Rounding.Round5(Origin.X)
        Origin.Y = Rounding.Round5(Origin.Y)
        H = Rounding.Round5(H)
        W = Rounding.Round5(W)
        Try
            CreateText.iLyr = iLyr
            CreateText.Origin.X = Origin.X
            CreateText.Origin.Y = Origin.Y
            CreateText.View = View
            CreateText.Size.H = H
            CreateText.Size.W = W
            CreateText.Rot = Rot
            CreateText.Text.Value = Text
            CreateText.Type = Shape.Text.Name
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Function

    ''' <summary>
    ''' Fills a right triangle with legs of length size by stacking diagonal strokes, each as wide
    ''' as the layer's line width and spaced by that width, so the strokes touch. Rot picks which
    ''' corner the right angle sits in. A Rot value other than 0, 90, 180 or 270 matches no case, so
    ''' each stroke gets no offset.
    ''' </summary>
    Public Sub CreatePolTriangle(ByVal ilyr As LayerNumber, ByVal origin As sLoc, ByVal Rot As Double, ByVal size As Double)
        Dim i As Integer, iPts As Integer, Ln As Double
        Dim iArtSize As Integer
        Dim tP As sLoc

        ' The stroke step is taken from the document's draft settings: silk line width for SST,
        ' assembly line width for ADT.
        Select Case ilyr
            Case LayerNumber.SST : Ln = ThisDoc.Draft.SilkLn
            Case LayerNumber.ADT : Ln = ThisDoc.Draft.AsyLn
        End Select

        ' Example: size 1.0 with a 0.2 line width gives 5 strokes.
        iPts = CInt(size / Ln)
        tP.X = 0.0
        tP.Y = 0.0
        ' For Rot 0, stroke k (counting from 1) has its origin moved k·Ln to the right and its
        ' endpoint at (−k·Ln, −k·Ln). Each stroke therefore runs from (x0 + k·Ln, y0) to a point
        ' k·Ln below the original origin. The strokes grow longer as k rises, filling the
        ' triangle.
        For i = 0 To iPts - 1
            Select Case Rot
                Case 0
                    origin.X = origin.X + Ln
                    tP.X = tP.X - Ln
                    tP.Y = tP.Y - Ln
                Case 90
                    origin.X = origin.X - Ln
                    tP.X = tP.X + Ln
                    tP.Y = tP.Y - Ln
                Case 180
                    origin.X = origin.X - Ln
                    tP.X = tP.X + Ln
                    tP.Y = tP.Y + Ln
                Case 270
                    origin.X = origin.X + Ln
                    tP.X = tP.X - Ln
                    tP.Y = tP.Y + Ln
            End Select
            origin.X = Rounding.Round5(origin.X)
            tP.X = Rounding.Round5(tP.X)
            tP.Y = Rounding.Round5(tP.Y)

            ' Each stroke is appended to LandPatrn.Artworks on the top view.
            iArtSize = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(iArtSize)
            LandPatrn.Artworks(iArtSize) = CreateLine(ilyr, origin, "T", tP, Ln, "")
        Next i
    End Sub
    ''' <summary>
    ''' Draws the rectangle outline with CreateRect, then fills it with vertical strokes one line
    ''' width apart. Rect is treated as centred on origin.
    ''' </summary>
    Public Sub CreatePolRect(ByVal ilyr As LayerNumber, ByVal origin As sLoc, ByVal Rect As sRect)
        Dim i As Integer, iPts As Integer, Ln As Double
        Dim iArtSize As Integer
        Dim tP As sLoc

        Select Case ilyr
            Case LayerNumber.SST : Ln = ThisDoc.Draft.SilkLn
            Case LayerNumber.ADT : Ln = ThisDoc.Draft.AsyLn
        End Select

        '// Create rectangle outline
        iArtSize = GetArtworkSize()
        ' The outline is appended first, so it precedes the hatch strokes in Artworks.
        ReDim Preserve LandPatrn.Artworks(iArtSize)
        LandPatrn.Artworks(iArtSize) = CreateRect(ilyr, origin, "T", Rect, Ln, "", False)

        '// Adjust origin and calculate location from 1st point
        iPts = CInt(Rect.size.W / Ln) - 1
        ' Moves origin from the rectangle's centre to its lower-left corner. Each vertical stroke
        ' then starts on the bottom edge, with endpoint (0, H) reaching the top edge.
        origin.X = origin.X - Rect.size.W / 2.0
        origin.Y = origin.Y - Rect.size.H / 2.0

        tP.X = 0.0
        ' Example: width 1.0 and Ln 0.2 give iPts = 5 − 1 = 4 strokes at x offsets 0.2, 0.4, 0.6
        ' and 0.8 from the left edge. The outline already draws the edges at 0 and 1.0.
        tP.Y = Rect.size.H

        '// Create rest of lines
        For i = 0 To iPts - 1
            ' The step happens before the stroke is drawn, so no interior stroke lands on the left
            ' edge. Only X is rounded here; CreateLine rounds the rest.
            origin.X = origin.X + Ln
            origin.X = Rounding.Round5(origin.X)
            iArtSize = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(iArtSize)
            LandPatrn.Artworks(iArtSize) = CreateLine(ilyr, origin, "T", tP, Ln, "")
        Next i
    End Sub

    ''' <summary>
    ''' Returns the number of entries in LandPatrn.Goals, which is also the index the next appended
    ''' entry will take. It returns 0 when the array is Nothing.
    ''' </summary>
    Public Function AddGoalArt() As Integer
        If LandPatrn.Goals Is Nothing Then
            Return 0
        End If
        Return UBound(LandPatrn.Goals) + 1
    End Function

    ''' <summary>
    ''' Next free index in LandPatrn.Comp, used by the lead routines below to append their outlines.
    ''' </summary>
    Public Function GetCompArtSize() As Integer
        If LandPatrn.Comp Is Nothing Then
            Return 0
        End If
        Return UBound(LandPatrn.Comp) + 1
    End Function

    ''' <summary>
    ''' Next free index in LandPatrn.Artworks. The hatch routines call it once per stroke, so each
    ''' stroke lands after the previous one.
    ''' </summary>
    Public Function GetArtworkSize() As Integer
        If LandPatrn.Artworks Is Nothing Then
            Return 0
        Else
            Return UBound(LandPatrn.Artworks) + 1
        End If
    End Function
    Public Function GetDimArtSize() As Integer
        If LandPatrn.DimPts Is Nothing Then
            Return 0
        Else
            Return UBound(LandPatrn.DimPts) + 1
        End If
    End Function
    Public Function GetCmntArtSize() As Integer
        If LandPatrn.Cmnts Is Nothing Then
            Return 0
        Else
            Return UBound(LandPatrn.Cmnts) + 1
        End If
    End Function
    Public Function GetTabStackArtSize() As Integer
        If LandPatrn.TabStackArt Is Nothing Then
            Return 0
        Else
            Return UBound(LandPatrn.TabStackArt) + 1
        End If
    End Function

    ''' <summary>
    ''' Solves x² − (W + L)x + W·L·(1 − p) = 0, where p is iPct/100. This is the same as (L − x)(W −
    ''' x) = p·W·L. So x is how much to take off both sides so the remaining area is iPct percent of
    ''' the original.
    ''' </summary>
    Private Function Quadratic(ByVal L As Double, ByVal W As Double, ByVal iPct As Integer) As Double
        Const dAcc As Double = 0.01                                       '//Fixed Accuracy of 1%
        Dim A As Double, B As Double, C As Double
        Dim D As Double, xp As Double, xm As Double
        Dim dVol As Double, dPct As Double
        dVol = W * L
        dPct = dAcc * iPct
        A = dVol * dPct
        B = -(W + L)
        C = dVol - A
        ' The discriminant equals (W − L)² + 4·W·L·p, which is not negative for any iPct of zero
        ' or more.
        D = Sqrt(B ^ 2 - 4 * C)
        xp = (-B + D) / 2
        xm = (-B - D) / 2
        ' The larger root would shrink a side past zero, so the smaller root is returned unless
        ' the larger one fits inside both sides. Example: L = W = 1 and iPct = 25 give B = −2, C =
        ' 0.75, D = 1. The roots are 1.5 and 0.5. 1.5 is not less than W, so 0.5 is returned, and
        ' 0.5 × 0.5 = 25% of 1.
        If xp < W And xp < L Then
            Return xp
        Else
            Return xm
        End If
    End Function

    ''' <summary>
    ''' Draws a gull-wing lead profile as one closed polyline in LandPatrn.Comp. The bend angle H
    ''' comes from the lead's corner dimension T1 and the given rectangle. H chooses between an
    ''' 11-point outline that protrudes past the rectangle and a 7-point one that stays inside it.
    ''' Mirror reflects the outline across the Y axis.
    ''' </summary>
    Public Sub AddGullwing(ByVal Origin As sLoc, ByVal Rect As sRect, Optional ByVal Rot As Integer = 0, Optional ByVal Mirror As Boolean = False, Optional ByVal View As String = "F")
        Dim C As Double, Theta As Double, iTheta As Double
        Dim Pt0 As sLoc, PtSt As sLoc, arcData As sArcData
        Dim LdCv As Double, LVt As Double, LHz As Double, Ang As Double, H As Double
        Dim OutArcD As Double, LdArcD As Double

        '2 cases
        '   1) Gull wing protrudes
        '   2) Gull wing doesn't protrude
        Dim Comp() As sLoc
        Dim iLdLn As Double, LdWd As Double, Sp As sLoc

        '// N.O.V. Gullwing Leads
        Dim T1 As Double, Pitch As Double, LdLn As Double
        ' Pitch is fixed at 0.2 here, so every derived size follows from it: bend diameter 0.1,
        ' lead width 0.05, and lead length Round5(0.3).
        T1 = ThisDoc.Comp.Dimens.T1.nom
        Pitch = 0.2
        LdCv = Pitch / 2.0
        LdWd = Pitch / 4.0
        LdLn = Rounding.Round5(3 * Pitch / 2.0)

        ' Pt0 and PtSt are the two ends of the sloping leg. C is their distance. H adds the angle
        ' from Calculations.ATan2 to the asin angle between lead length and C, and the check below
        ' reads the sum as degrees.
        Pt0.X = T1
        Pt0.Y = LdLn
        PtSt.X = Rect.size.W + LdWd
        PtSt.Y = Rect.size.H - LdLn

        LVt = PtSt.Y - Pt0.Y
        LHz = PtSt.X - Pt0.X
        C = Sqrt(LHz ^ 2 + LVt ^ 2)
        Theta = Calculations.ATan2(LHz, LVt)
        iLdLn = LdLn
        iTheta = Math.Asin(iLdLn / C) * 180 / PI                          'Optimum Angle for gull wing
        H = iTheta + Theta
        '   1) If Gull wing protrudes
        If H > 0 And H < 90 Then
            ' A bend angle strictly between 0 and 90 selects the protruding profile.
            ReDim Comp(10)
            OutArcD = LdCv                                           '// arc diameter (outside) (gullwing)
            LdArcD = LdLn                                            '// Lead Length (protrusion measured from corner)
            Comp(0).X = T1                                            '// Starting point to go toward the outside of the body
            Comp(0).Y = 0.0                                           '// Starting point
            Sp.X = T1                                                '// circle origin for outside circles
            Sp.Y = 0.0                                               '// circle origin for outside circles
            Ang = 90.0                                               '// start angle
            ' GetArcData is given points with Y negated, such as Sp.Y = −(H − Pitch) below, and
            ' each returned end point's Y is negated back, so Comp stays in the outline's own Y
            ' direction.
            arcData = GetArcData(Sp, LdArcD, Ang, -H)
            Comp(1).X = arcData.EndPt.X
            Comp(1).Y = -arcData.EndPt.Y
            Sp.X = Rect.size.W - LdWd
            Sp.Y = -(Rect.size.H - Pitch)
            Ang = 270.0
            arcData = GetArcData(Sp, OutArcD, Ang, -H)
            Comp(2).X = arcData.EndPt.X
            Comp(2).Y = -arcData.EndPt.Y
            Sp.X = arcData.EndPt.X
            Sp.Y = arcData.EndPt.Y
            Ang = 270.0 - H
            arcData = GetArcData(Sp, OutArcD, Ang, H)
            Comp(3).X = arcData.EndPt.X
            Comp(3).Y = -arcData.EndPt.Y
            Comp(4).X = Rect.size.W
            Comp(4).Y = Rect.size.H - Pitch
            Comp(5).X = Rect.size.W
            Comp(5).Y = Rect.size.H
            Comp(6).X = Rect.size.W - LdCv - LdWd
            Comp(6).Y = Rect.size.H
            Sp.X = Rect.size.W - LdCv
            Sp.Y = -Rect.size.H
            Ang = 270.0
            arcData = GetArcData(Sp, LdArcD, Ang, -H)
            Comp(7).X = arcData.EndPt.X
            Comp(7).Y = -arcData.EndPt.Y
            Sp.X = T1 - OutArcD
            Sp.Y = -Pitch
            Ang = 90.0
            arcData = GetArcData(Sp, OutArcD, Ang, -H)
            Comp(8).X = arcData.EndPt.X
            Comp(8).Y = -arcData.EndPt.Y
            Sp.X = arcData.EndPt.X
            Sp.Y = arcData.EndPt.Y
            Ang = 90.0 - H
            arcData = GetArcData(Sp, OutArcD, Ang, H)
            Comp(9).X = arcData.EndPt.X
            Comp(9).Y = -arcData.EndPt.Y
            Comp(10).X = 0.0
            Comp(10).Y = Pitch

            Dim iCompArtSize As Integer
            Dim PolSgmnt(10) As sPlySgmnt

            ' Straight runs become line segments ending at the matching Comp point. Bends become
            ' arc segments, which carry only diameter, start angle and sweep.
            PolSgmnt(0).Type = Shape.Line.Name
            PolSgmnt(0).Line.Endpoint.X = Comp(0).X
            PolSgmnt(0).Line.Endpoint.Y = Comp(0).Y
            PolSgmnt(1).Type = Shape.Circ.Name
            PolSgmnt(1).Circ.D = LdArcD
            PolSgmnt(1).Circ.StartAngle = 90.0
            PolSgmnt(1).Circ.Sweep = -H
            PolSgmnt(2).Type = Shape.Line.Name
            PolSgmnt(2).Line.Endpoint.X = Comp(2).X
            PolSgmnt(2).Line.Endpoint.Y = Comp(2).Y
            PolSgmnt(3).Type = Shape.Circ.Name
            PolSgmnt(3).Circ.D = OutArcD
            PolSgmnt(3).Circ.StartAngle = 270.0 - H
            PolSgmnt(3).Circ.Sweep = H
            PolSgmnt(4).Type = Shape.Line.Name
            PolSgmnt(4).Line.Endpoint.X = Comp(4).X
            PolSgmnt(4).Line.Endpoint.Y = Comp(4).Y
            PolSgmnt(5).Type = Shape.Line.Name
            PolSgmnt(5).Line.Endpoint.X = Comp(5).X
            PolSgmnt(5).Line.Endpoint.Y = Comp(5).Y
            PolSgmnt(6).Type = Shape.Line.Name
            PolSgmnt(6).Line.Endpoint.X = Comp(6).X
            PolSgmnt(6).Line.Endpoint.Y = Comp(6).Y
            PolSgmnt(7).Type = Shape.Circ.Name
            PolSgmnt(7).Circ.D = LdArcD
            PolSgmnt(7).Circ.StartAngle = 270.0
            PolSgmnt(7).Circ.Sweep = -H
            PolSgmnt(8).Type = Shape.Line.Name
            PolSgmnt(8).Line.Endpoint.X = Comp(8).X
            PolSgmnt(8).Line.Endpoint.Y = Comp(8).Y
            PolSgmnt(9).Type = Shape.Circ.Name
            PolSgmnt(9).Circ.D = OutArcD
            PolSgmnt(9).Circ.StartAngle = 90.0 - H
            PolSgmnt(9).Circ.Sweep = H
            PolSgmnt(10).Type = Shape.Line.Name
            PolSgmnt(10).Line.Endpoint.X = Comp(10).X
            PolSgmnt(10).Line.Endpoint.Y = Comp(10).Y

            ' Mirroring negates each line endpoint's X and reflects each arc across the Y axis.
            ' That reflection maps a start angle a to 180 − a and flips the sweep sign. So a start
            ' of 90 stays 90, 270 stays 270, and 270 − H becomes 270 + H, the same as −90 + H.
            If Mirror Then
                PolSgmnt(0).Line.Endpoint.X = -Comp(0).X
                PolSgmnt(1).Circ.Sweep = H
                PolSgmnt(2).Line.Endpoint.X = -Comp(2).X
                PolSgmnt(3).Circ.StartAngle = 270.0 + H
                PolSgmnt(3).Circ.Sweep = -H
                PolSgmnt(4).Line.Endpoint.X = -Comp(4).X
                PolSgmnt(5).Line.Endpoint.X = -Comp(5).X
                PolSgmnt(6).Line.Endpoint.X = -Comp(6).X
                PolSgmnt(7).Circ.Sweep = H
                PolSgmnt(8).Line.Endpoint.X = -Comp(8).X
                PolSgmnt(9).Circ.StartAngle = 90.0 + H
                PolSgmnt(9).Circ.Sweep = -H
                PolSgmnt(10).Line.Endpoint.X = -Comp(10).X
            End If
            ' The outline ends at (0, Pitch), not (0,0), so CreatePoly's Closed option adds a
            ' final line back to the origin.
            iCompArtSize = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iCompArtSize)
            LandPatrn.Comp(iCompArtSize) = CreatePoly(LayerNumber.Comp, Origin, View, PolSgmnt, 0.0, Rot, True, "", False)
            '   2) If Gullwing doesn't protrudes
        Else
            ' Limits T1 so at least one pitch remains between it and the rectangle's width.
            ' Example: width 1.0 with T1 0.95 becomes T1 0.8.
            If T1 > Rect.size.W - Pitch Then
                T1 = Rect.size.W - Pitch
            End If
            ' The angle is recomputed from pitch-based points, because this profile uses Pitch
            ' rather than lead length for both the leg offset and the asin term.
            Pt0.X = T1
            Pt0.Y = Pitch
            PtSt.X = Rect.size.W
            PtSt.Y = Rect.size.H - Pitch
            LVt = PtSt.Y - Pt0.Y
            LHz = PtSt.X - Pt0.X
            C = Sqrt(LHz ^ 2 + LVt ^ 2)
            Theta = Calculations.ATan2(LHz, LVt)
            iLdLn = Pitch
            iTheta = Math.Asin(iLdLn / C) * 180 / PI                          'Optimum Angle for gull wing
            H = iTheta + Theta
            ' When C is not greater than Pitch, the asin ratio is 1 or more, which gives 90
            ' degrees or NaN. H is then set straight to 90.
            If Not (C > iLdLn) Then
                H = 90
            End If
            ' Seven points with two bends of diameter 2·Pitch = 0.4, and no outer curl arcs, keep
            ' the lead inside the rectangle.
            ReDim Comp(7)
            LdArcD = 2 * Pitch
            Comp(0).X = T1
            Comp(0).Y = 0.0
            Sp.X = T1
            Sp.Y = 0.0
            Ang = 90.0
            arcData = GetArcData(Sp, LdArcD, Ang, -H)
            Comp(1).X = arcData.EndPt.X
            Comp(1).Y = -arcData.EndPt.Y
            Comp(2).X = Rect.size.W
            Comp(2).Y = Rect.size.H - Pitch
            Comp(3).X = Rect.size.W
            Comp(3).Y = Rect.size.H
            Sp.X = Rect.size.W - LdCv
            Sp.Y = 0.0
            Ang = 270.0
            arcData = GetArcData(Sp, LdArcD, Ang, -H)
            Comp(4).X = arcData.EndPt.X
            Comp(4).Y = -arcData.EndPt.Y
            Comp(5).X = T1
            Comp(5).Y = Pitch
            Comp(6).X = 0.0
            Comp(6).Y = Pitch

            Dim iCompArtSize As Integer
            Dim PolSgmnt(6) As sPlySgmnt

            PolSgmnt(0).Type = Shape.Line.Name
            PolSgmnt(0).Line.Endpoint.X = Comp(0).X
            PolSgmnt(0).Line.Endpoint.Y = Comp(0).Y
            PolSgmnt(1).Type = Shape.Circ.Name
            PolSgmnt(1).Circ.D = LdArcD
            PolSgmnt(1).Circ.StartAngle = 90.0
            PolSgmnt(1).Circ.Sweep = -H
            PolSgmnt(2).Type = Shape.Line.Name
            PolSgmnt(2).Line.Endpoint.X = Comp(2).X
            PolSgmnt(2).Line.Endpoint.Y = Comp(2).Y
            PolSgmnt(3).Type = Shape.Line.Name
            PolSgmnt(3).Line.Endpoint.X = Comp(3).X
            PolSgmnt(3).Line.Endpoint.Y = Comp(3).Y
            PolSgmnt(4).Type = Shape.Circ.Name
            PolSgmnt(4).Circ.D = LdArcD
            PolSgmnt(4).Circ.StartAngle = 270.0
            PolSgmnt(4).Circ.Sweep = -H
            PolSgmnt(5).Type = Shape.Line.Name
            PolSgmnt(5).Line.Endpoint.X = Comp(5).X
            PolSgmnt(5).Line.Endpoint.Y = Comp(5).Y
            PolSgmnt(6).Type = Shape.Line.Name
            PolSgmnt(6).Line.Endpoint.X = Comp(6).X
            PolSgmnt(6).Line.Endpoint.Y = Comp(6).Y

            ' Same mirroring rule as the protruding case: negate line X, flip arc sweeps. The
            ' start angles 90 and 270 are unchanged by reflection.
            If Mirror Then
                PolSgmnt(0).Line.Endpoint.X = -Comp(0).X
                PolSgmnt(1).Circ.Sweep = H
                PolSgmnt(2).Line.Endpoint.X = -Comp(2).X
                PolSgmnt(3).Line.Endpoint.X = -Comp(3).X
                PolSgmnt(4).Circ.Sweep = H
                PolSgmnt(5).Line.Endpoint.X = -Comp(5).X
                PolSgmnt(6).Line.Endpoint.X = -Comp(6).X
            End If

            iCompArtSize = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iCompArtSize)
            LandPatrn.Comp(iCompArtSize) = CreatePoly(LayerNumber.Comp, Origin, View, PolSgmnt, 0.0, Rot, True, "", False)
        End If
    End Sub

    ''' <summary>
    ''' Draws a J-lead side profile as a closed polyline in LandPatrn.Comp. H sets how far the
    ''' lead's straight legs drop below the origin. The lead height is half of L1 minus A. It
    ''' decides whether an extra upper bend is needed.
    ''' </summary>
    Public Sub AddJLead(ByVal Origin As sLoc, ByVal H As Double, Optional ByVal Rot As Integer = 0, Optional ByVal Mirror As Boolean = False, Optional ByVal View As String = "F")
        Dim A As Double, B As Double, C As Double, iLdLn As Double, LdWd As Double
        Dim T1 As Double, LdCv As Double, LdLn As Double, LdHt As Double
        Dim PolySgmnts() As sPlySgmnt, iCompSize As Integer

        '// N.O.V. J-Leads
        Dim Pitch As Double = 0.2

        ' Example: L1 1.4 and A 0.8 give a lead height of 0.3.
        LdHt = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.A.nom) / 2.0      '// Height of lead
        iLdLn = Rounding.Round5(LdHt)                                  '// calculate Lead Length
        ' After this line iLdLn is never below Pitch, so the Else branch further down runs only
        ' when the rounded height is at most 0.2.
        If Not (iLdLn > Pitch) Then iLdLn = Pitch                      '// If lead length smaller than pitch make it long enough
        LdCv = Pitch / 2.0                                             '// Constant depts on Pitch
        LdWd = Pitch / 4.0                                             '// Assume lead width is 1/4 the pitch
        LdLn = 3 * Pitch / 2.0                                         '// Lead and skip is 3/2 the pitch
        T1 = ThisDoc.Comp.Dimens.T1.nom                                 '// Corner Dim interpreted as width
        ' The curl is drawn as two half-circles, an outer one of diameter T1 and an inner one of
        ' diameter T1 − 0.4, so the curled part is one Pitch thick.
        B = T1 - 2 * Pitch

        If iLdLn > Pitch Then
            ReDim PolySgmnts(6)

            ' A equals iLdLn, so the first bend has diameter 2·iLdLn, and C is the part of the
            ' height above one Pitch. Example: iLdLn 0.3 gives C = 0.1, a first arc of diameter
            ' 0.6, and a closing arc of diameter 0.2.
            C = iLdLn - Pitch
            A = C + Pitch
            PolySgmnts(0).Type = Shape.Circ.Name
            PolySgmnts(0).Circ.D = 2 * A
            PolySgmnts(0).Circ.StartAngle = 270
            PolySgmnts(0).Circ.Sweep = -90
            PolySgmnts(1).Type = Shape.Line.Name
            PolySgmnts(1).Line.Endpoint.X = -iLdLn
            PolySgmnts(1).Line.Endpoint.Y = -H + T1 / 2
            PolySgmnts(2).Type = Shape.Circ.Name
            PolySgmnts(2).Circ.D = T1
            PolySgmnts(2).Circ.StartAngle = 180
            PolySgmnts(2).Circ.Sweep = -180
            PolySgmnts(3).Type = Shape.Line.Name
            PolySgmnts(3).Line.Endpoint.X = -iLdLn + T1 - Pitch
            PolySgmnts(3).Line.Endpoint.Y = -H + T1 / 2
            PolySgmnts(4).Type = Shape.Circ.Name
            PolySgmnts(4).Circ.D = B
            PolySgmnts(4).Circ.StartAngle = 0
            PolySgmnts(4).Circ.Sweep = 180

            PolySgmnts(5).Type = Shape.Line.Name
            PolySgmnts(5).Line.Endpoint.X = -iLdLn + Pitch
            PolySgmnts(5).Line.Endpoint.Y = -C - Pitch
            PolySgmnts(6).Type = Shape.Circ.Name
            PolySgmnts(6).Circ.D = 2 * C
            PolySgmnts(6).Circ.StartAngle = 180
            PolySgmnts(6).Circ.Sweep = 90

            ' Mirroring negates line endpoint X and reflects the arcs. Starts of 180 and 0 swap,
            ' sweeps change sign, and the 270 start of the first arc is unchanged.
            If Mirror Then
                PolySgmnts(0).Circ.Sweep = 90
                PolySgmnts(1).Line.Endpoint.X = -PolySgmnts(1).Line.Endpoint.X
                PolySgmnts(2).Circ.StartAngle = 0
                PolySgmnts(2).Circ.Sweep = 180
                PolySgmnts(3).Line.Endpoint.X = -PolySgmnts(3).Line.Endpoint.X
                PolySgmnts(4).Circ.StartAngle = 180
                PolySgmnts(4).Circ.Sweep = -180

                PolySgmnts(5).Line.Endpoint.X = -PolySgmnts(5).Line.Endpoint.X
                PolySgmnts(6).Circ.StartAngle = 0
                PolySgmnts(6).Circ.Sweep = -90

            End If
            iCompSize = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iCompSize)
            LandPatrn.Comp(iCompSize) = CreatePoly(LayerNumber.Comp, Origin, View, PolySgmnts, 0.0, Rot, True, "", False)
        Else
            ' With height equal to Pitch there is no upper bend pair. The first arc uses diameter
            ' 2·Pitch, and the outline keeps only the curl and the two straight legs.
            ReDim PolySgmnts(4)

            PolySgmnts(0).Type = Shape.Circ.Name
            PolySgmnts(0).Circ.D = 2 * Pitch
            PolySgmnts(0).Circ.StartAngle = 270
            PolySgmnts(0).Circ.Sweep = -90
            PolySgmnts(1).Type = Shape.Line.Name
            PolySgmnts(1).Line.Endpoint.X = -Pitch
            PolySgmnts(1).Line.Endpoint.Y = -H + T1 / 2
            PolySgmnts(2).Type = Shape.Circ.Name
            PolySgmnts(2).Circ.D = T1
            PolySgmnts(2).Circ.StartAngle = 180
            PolySgmnts(2).Circ.Sweep = -180
            PolySgmnts(3).Type = Shape.Line.Name
            PolySgmnts(3).Line.Endpoint.X = -2 * Pitch + T1
            PolySgmnts(3).Line.Endpoint.Y = -H + T1 / 2
            PolySgmnts(4).Type = Shape.Circ.Name
            PolySgmnts(4).Circ.D = B
            PolySgmnts(4).Circ.StartAngle = 0
            PolySgmnts(4).Circ.Sweep = 180

            ' Same reflection as above, applied to the five segments of the short profile.
            If Mirror Then
                PolySgmnts(0).Circ.Sweep = 90
                PolySgmnts(1).Line.Endpoint.X = -PolySgmnts(1).Line.Endpoint.X
                PolySgmnts(2).Circ.StartAngle = 0
                PolySgmnts(2).Circ.Sweep = 180
                PolySgmnts(3).Line.Endpoint.X = -PolySgmnts(3).Line.Endpoint.X
                PolySgmnts(4).Circ.StartAngle = 180
                PolySgmnts(4).Circ.Sweep = -180
            End If
            iCompSize = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iCompSize)
            LandPatrn.Comp(iCompSize) = CreatePoly(LayerNumber.Comp, Origin, View, PolySgmnts, 0.0, Rot, True, "", False)
        End If
    End Sub


End Module
