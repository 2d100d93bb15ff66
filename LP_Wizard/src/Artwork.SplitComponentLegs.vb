' Draws component-layer outline art for lead shapes and adds fiducial marks, writing both into the
' shared LandPatrn structure. Each leg routine builds an array of sPlySgmnt line and arc segments
' in the lead's own frame. When Mirror is set, it reflects them by negating X and re-aiming arcs.
' It then appends a polyline to LandPatrn.Comp at the index GetCompArtSize returns, growing the
' array with ReDim Preserve. TOVBendAngle repeats the sweep calculation of AddBentTOV, so the two
' must change together. AddFiducial fills LandPatrn.Fiducials from UsrPref.Fiducial and builds
' each entry's stack name along the way.
Option Explicit On

Imports LPCore
Imports LPCore.Data.Structures
Imports LP_Wizard.Globals
Imports LP_Misc
Imports LPWControlLibrary


Partial Module Artwork

#Region "Add Artwork; Other"

#Region "Split Component Legs"

    ''' <summary>
    ''' Draws an L-shaped bent lead whose reach comes from the document's component dimensions, not
    ''' a parameter; H is the drop to the foot. All widths derive from the 0.2 square, so H1 = 0.6
    ''' and H2 = 0.2 are the diameters of the outer and inner foot bends.
    ''' </summary>
    Public Sub AddLBend(ByVal Origin As sLoc, ByVal H As Double, ByVal Rot As Integer, ByVal Mirror As Boolean, ByVal View As String)

        Dim i As Integer
        Dim H1, H2, PinRad As Double
        Dim Art() As sPlySgmnt

        Dim Sqr, Ro, TB As Double
        Dim R, R2 As Double
        Dim Footprint As sRect
        Dim L1a, L1 As Double

        Sqr = 0.2       'length of a side of a square
        Ro = Sqr / 2.0  'radius of rounded edges
        R = Sqr / 4.0   'radius of octogon 2nd vertices of corner from outside vertices

        TB = 3.0 * Sqr / 2.0
        H1 = 3.0 * Sqr
        H2 = H1 - 2 * Sqr
        ' L1a is half of L1 nominal minus A nominal; e.g. 3.0 and 2.0 give 0.5, and if rounding
        ' keeps 0.5 the nine-segment branch runs. A zero or negative reach is raised to Sqr and
        ' takes the seven-segment form.
        L1a = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.A.nom) / 2.0
        L1 = Rounding.Round5(L1a)
        If L1 <= Sqr Then L1 = Sqr
        ' With reach above one square the shoulder has two arcs, R = L1 - Sqr and R2 = L1; for L1
        ' = 0.5, Art(0) has diameter 1.0 and Art(8) diameter 0.6, leaving a band one Sqr thick.
        If L1 > Sqr Then
            ReDim Art(8)
            R = L1 - Sqr
            R2 = R + Sqr

            Art(0).Type = Shape.Circ.Name
            Art(0).Circ.D = 2 * R2
            Art(0).Circ.StartAngle = 270
            Art(0).Circ.Sweep = -90
            Art(1).Type = Shape.Line.Name
            ' The outer edge descends at X = -L1 until H1/2 above the foot level -H, where the 0.6
            ' bend Art(2) turns it level; Art(3) then runs along the foot for T1.
            Art(1).Line.Endpoint.X = -L1
            Art(1).Line.Endpoint.Y = -H + H1 / 2
            Art(2).Type = Shape.Circ.Name
            Art(2).Circ.D = H1
            Art(2).Circ.StartAngle = 180
            Art(2).Circ.Sweep = -90
            Art(3).Type = Shape.Line.Name
            Art(3).Line.Endpoint.X = (-L1 + ThisDoc.Comp.Dimens.T1.nom)
            Art(3).Line.Endpoint.Y = -H
            Art(4).Type = Shape.Line.Name
            Art(4).Line.Endpoint.X = Art(3).Line.Endpoint.X
            ' Art(4) rises one Sqr to the foot top, Art(5) returns inward to the inner bend
            ' Art(6), and Art(7) climbs the inner edge at X = -L1 + Sqr to where the inner
            ' shoulder arc starts.
            Art(4).Line.Endpoint.Y = -H + Sqr
            Art(5).Type = Shape.Line.Name
            Art(5).Line.Endpoint.X = -L1 + Sqr + H2 / 2
            Art(5).Line.Endpoint.Y = Art(4).Line.Endpoint.Y
            Art(6).Type = Shape.Circ.Name
            Art(6).Circ.D = H2
            Art(6).Circ.StartAngle = 90
            Art(6).Circ.Sweep = 90
            Art(7).Type = Shape.Line.Name
            Art(7).Line.Endpoint.X = -L1 + Sqr
            Art(7).Line.Endpoint.Y = -R - Sqr
            Art(8).Type = Shape.Circ.Name
            Art(8).Circ.D = 2 * R
            Art(8).Circ.StartAngle = 180
            Art(8).Circ.Sweep = 90

            ' Reflection across the vertical axis: line X values are negated and each arc gets a
            ' start angle and sweep that trace the reflected arc; Y values and diameters stay.
            If Mirror Then
                Art(0).Circ.Sweep = 90
                Art(1).Line.Endpoint.X = -Art(1).Line.Endpoint.X
                Art(2).Circ.StartAngle = 0
                Art(2).Circ.Sweep = 90
                Art(3).Line.Endpoint.X = -Art(3).Line.Endpoint.X
                Art(4).Line.Endpoint.X = -Art(4).Line.Endpoint.X
                Art(5).Line.Endpoint.X = -Art(5).Line.Endpoint.X
                Art(6).Circ.StartAngle = 90
                Art(6).Circ.Sweep = -90
                Art(7).Line.Endpoint.X = -Art(7).Line.Endpoint.X
                Art(8).Circ.StartAngle = 0
                Art(8).Circ.Sweep = -90
            End If
            ' GetCompArtSize gives the slot for the new polyline; ReDim Preserve to that bound
            ' keeps existing component art and makes sure the slot exists before it is written.
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreatePoly(LayerNumber.Comp, Origin, View, Art, 0.0, Rot, True, "", False)
        Else
            ' At the minimum reach the shoulder is one arc of diameter 2*Sqr with no inner
            ' shoulder arc, so only indices 0 to 6 are used and mirrored.
            ReDim Art(6)

            Art(0).Type = Shape.Circ.Name
            Art(0).Circ.D = 2 * Sqr
            Art(0).Circ.StartAngle = 270
            Art(0).Circ.Sweep = -90
            Art(1).Type = Shape.Line.Name
            Art(1).Line.Endpoint.X = -Sqr
            Art(1).Line.Endpoint.Y = -H + H1 / 2
            Art(2).Type = Shape.Circ.Name
            Art(2).Circ.D = H1
            Art(2).Circ.StartAngle = 180
            Art(2).Circ.Sweep = -90
            Art(3).Type = Shape.Line.Name
            Art(3).Line.Endpoint.X = (-Sqr + ThisDoc.Comp.Dimens.T1.nom)
            Art(3).Line.Endpoint.Y = -H
            Art(4).Type = Shape.Line.Name
            Art(4).Line.Endpoint.X = Art(3).Line.Endpoint.X
            Art(4).Line.Endpoint.Y = -H + Sqr
            Art(5).Type = Shape.Line.Name
            ' -Sqr + H1/2 is the long branch's -L1 + Sqr + H2/2 with L1 = Sqr, since H1/2 = 0.3 =
            ' Sqr + H2/2; both meet the inner bend at X = 0.1.
            Art(5).Line.Endpoint.X = -Sqr + H1 / 2
            Art(5).Line.Endpoint.Y = Art(4).Line.Endpoint.Y
            Art(6).Type = Shape.Circ.Name
            Art(6).Circ.D = H2
            Art(6).Circ.StartAngle = 90
            Art(6).Circ.Sweep = 90

            If Mirror Then
                Art(0).Circ.Sweep = 90
                Art(1).Line.Endpoint.X = -Art(1).Line.Endpoint.X
                Art(2).Circ.StartAngle = 0
                Art(2).Circ.Sweep = 90
                Art(3).Line.Endpoint.X = -Art(3).Line.Endpoint.X
                Art(4).Line.Endpoint.X = -Art(4).Line.Endpoint.X
                Art(5).Line.Endpoint.X = -Art(5).Line.Endpoint.X
                Art(6).Circ.StartAngle = 90
                Art(6).Circ.Sweep = -90
            End If
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreatePoly(LayerNumber.Comp, Origin, View, Art, 0.0, Rot, True, "", False)
        End If
    End Sub

    ''' <summary>
    ''' Returns the sweep AddBentTOV computes for the same Width and Rect. Bend centres sit at
    ''' (3*Width/2, 0) and (Rect width minus that, Rect height); ATan2 gives their direction, to
    ''' which is added the angle Calculations.ASin yields from their distance and X1 + TB. Example:
    ''' Width 0.5 and Rect 3 by 1 give centres (0.75, 0) and (2.25, 1), Opp 1, Adj 1.5, Hyp about
    ''' 1.8028 and a second length of 1.0. AddBentTOV's narrow-pad and negative-width handling is
    ''' not applied here.
    ''' </summary>
    Public Function TOVBendAngle(ByVal Width As Double, ByVal Rect As sRect) As Double

        Dim Adj, Opp, Theta0, Theta1, TB, Hyp As Double
        Dim Loc2, Loc1 As sLoc

        TB = Width / 2
        Loc1.X = Rounding.Round5(3 * TB)
        Loc1.Y = 0
        Loc2.X = Rounding.Round5((Rect.size.W - Loc1.X))
        Loc2.Y = Rect.size.H

        Opp = Rounding.Round5(Loc2.Y - Loc1.Y)
        Adj = Rounding.Round5((Loc2.X - Loc1.X))
        Hyp = Rounding.Round5(Math.Sqrt((Opp ^ 2 + Adj ^ 2)))
        Theta1 = Rounding.Round5(Calculations.ATan2(Opp, Adj))
        Adj = Rounding.Round5((Loc1.X + TB))
        Theta0 = Calculations.ASin(Hyp, Adj)

        TOVBendAngle = Rounding.Round5((Theta0 + Theta1))

    End Function

    ''' <summary>
    ''' Width is the lead thickness, Lead the straight length added before and after the bend, Rect
    ''' the horizontal and vertical run of the bend, and Terminal the height of the top tab; the Y
    ''' values stack as Lead, then Rect height, then Terminal.
    ''' </summary>
    Public Function AddBentTOV(ByVal Origin As sLoc, ByVal Terminal As Double, ByVal Width As Double, ByVal Lead As Double, ByVal Rect As sRect, ByVal Rot As Integer, ByVal Mirror As Boolean, ByVal View As String, ByVal Fill As Boolean) As Boolean

        Dim Theta0, Theta1, Adj, Opp, TB, Hyp As Double
        Dim Hyp2, Hyp1 As Double
        Dim Sweep As Double
        Dim Dia As Double
        Dim Art() As sPlySgmnt
        Dim i As Integer
        Dim Loc1, Loc2, Loc3, Loc4, Loc5 As sLoc
        Dim OfstAdj, OfstOpp As Double
        Dim H1, H2 As Double
        Dim W1, W2 As Double
        Dim X1, X2, x3 As Double
        Dim R1, R2 As Double
        Dim OfstAdjH1, OfstOppH1 As Double
        Dim H1L, h2L As Double
        Dim OfstAdjW1, OfstOppW1 As Double
        Dim W1L, W2L As Double
        Dim TerminalAbut As Boolean = Nothing
        Dim R3 As sRect
        Dim LandPatrn1 As sLandPat
        Dim W3 As Double
        Dim OfstAdjW2, R4 As Double

        'TB should have already been adjusted to min width by whatever size variable is calling ex Width = tob3b
        TB = Width / 2 '0.25 = TB or in other words the lead height.
        X1 = Rounding.Round5(3 * Width / 2) '0.375 width of outside radii.

        Rect.size.halfW = Calculations.CalcHalf(Rect.size.W) 'make adjustments to refelect pad as Supplied as Half.
        Rect.size.halfH = Calculations.CalcHalf(Rect.size.H) 'make adjustments to refelect pad as Supplied as Half.

        'If the pad width is less than 5 times the lead then this is a flipped bend.
        If Rect.size.W < Width And Rect.size.W > -Width Then

            ' A pad narrower than the lead, in either sign, gets no bent outline. A plain
            ' rectangle Width wide and Lead + H + Lead tall is drawn instead, its foot on the
            ' lead's foot at Origin (left of Origin when mirrored), and Rot and Fill are not used
            ' in this branch.
            Rect.size.W = Width
            Rect.size.H = Rounding.Round5(Lead + Rect.size.H + Lead)

            ' The halves are recomputed after W and H change because the Origin shift just below
            ' uses them; the pad's halves would misplace the rectangle.
            Rect.size.halfW = Calculations.CalcHalf(Rect.size.W) 'make adjustments to refelect pad as Supplied as Half.
            Rect.size.halfH = Calculations.CalcHalf(Rect.size.H) 'make adjustments to refelect pad as Supplied as Half.

            Origin.X = Origin.X + If(Mirror, -Rect.size.halfW, Rect.size.halfW)
            Origin.Y = Origin.Y + Rect.size.halfH
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, Origin, View, Rect, 0, "", False)

        Else
            ' Reaching here means W is at least Width or at most -Width; a negative run is turned
            ' positive and Mirror toggled, e.g. W = -3 with Width 0.5 is drawn as W = 3 and a
            ' Mirror of True becomes False.
            If Rect.size.W < Width Then
                Mirror = Not Mirror
                Rect.size.W = -Rect.size.W
            End If

            If Rect.size.H > 2 * Width Then

            End If

            'set Cartesian (rectangular coordinates)

            Loc1.X = X1 'left or lochigh identifyer
            Loc1.Y = 0
            Loc2.X = Rounding.Round5((Rect.size.W - X1)) 'right or loclow identifyer
            Loc2.Y = Rect.size.H

            Opp = Rounding.Round5(Loc2.Y - Loc1.Y)
            Adj = Rounding.Round5((Loc2.X - Loc1.X))
            Hyp1 = Rounding.Round5(Math.Sqrt((Opp ^ 2 + Adj ^ 2)))
            Theta1 = Rounding.Round5(Calculations.ATan2(Opp, Adj))

            'set polar lengths and angles (Smallraidus)
            Adj = Rounding.Round5(X1 + TB)
            ' The one Sweep value serves as the sweep of all four bend arcs and as the rotation of
            ' the tangent points, so the middle straights leave each arc at the same angle.
            Theta0 = Calculations.ASin(Hyp1, Adj)
            Sweep = Rounding.Round5((Theta0 + Theta1))

            'Set cordinates for outside radii
            X2 = 2 * X1
            ' Outer arcs have radius X1 (diameter 3*Width) and inner arcs radius TB (diameter
            ' Width), so each pair of arcs is X1 - TB = Width apart.
            Dia = 2 * TB
            ReDim Art(10)

            Art(0).Type = Shape.Line.Name
            Art(0).Line.Endpoint.X = 0
            Art(0).Line.Endpoint.Y = Lead
            Art(1).Type = Shape.Circ.Name
            Art(1).Circ.D = X2
            Art(1).Circ.StartAngle = 180
            Art(1).Circ.Sweep = Sweep
            Art(2).Type = Shape.Line.Name
            Loc3.X = TB
            Loc3.Y = 0
            ' The end of the first straight is the point TB from the upper centre Loc2, rotated by
            ' -Sweep, then raised by Lead because the bend begins above the first straight.
            Art(2).Line.Endpoint = Calculations.RotateLoc(Loc3, -Sweep)
            Art(2).Line.Endpoint.X = Rounding.Round5((Art(2).Line.Endpoint.X + Loc2.X))
            Art(2).Line.Endpoint.Y = Rounding.Round5((Art(2).Line.Endpoint.Y + Loc2.Y + Lead))
            Art(3).Type = Shape.Circ.Name
            Art(3).Circ.D = Dia
            Art(3).Circ.StartAngle = Sweep
            Art(3).Circ.Sweep = -Sweep
            Art(4).Type = Shape.Line.Name
            ' Art(4) to Art(6) draw the top tab: up to Lead + H + Terminal one Width in from the
            ' far side, across to W, then down to Lead + H where the second outer arc begins.
            Art(4).Line.Endpoint.X = Rounding.Round5(Rect.size.W - Width)
            Art(4).Line.Endpoint.Y = Rounding.Round5(Lead + Rect.size.H + Terminal)
            Art(5).Type = Shape.Line.Name
            Art(5).Line.Endpoint.X = Rect.size.W
            Art(5).Line.Endpoint.Y = Art(4).Line.Endpoint.Y
            Art(6).Type = Shape.Line.Name
            Art(6).Line.Endpoint.X = Rect.size.W
            Art(6).Line.Endpoint.Y = Rounding.Round5(Lead + Rect.size.H)
            Art(7).Type = Shape.Circ.Name
            Art(7).Circ.D = X2
            Art(7).Circ.StartAngle = 0
            Art(7).Circ.Sweep = Sweep
            Art(8).Type = Shape.Line.Name
            Loc4.X = -TB
            Loc4.Y = 0
            ' Mirrors Art(2) at the lower centre: the point TB on its other side, rotated by
            ' -Sweep and raised by Lead; Art(9) bends back and Art(10) ends at (Width, 0).
            Art(8).Line.Endpoint = Calculations.RotateLoc(Loc4, -Sweep)
            Art(8).Line.Endpoint.X = Rounding.Round5((Art(8).Line.Endpoint.X + Loc1.X))
            Art(8).Line.Endpoint.Y = Rounding.Round5((Art(8).Line.Endpoint.Y + Loc1.Y + Lead))
            Art(9).Type = Shape.Circ.Name
            Art(9).Circ.D = Dia
            Art(9).Circ.StartAngle = 180 + Sweep
            Art(9).Circ.Sweep = -Sweep
            Art(10).Type = Shape.Line.Name
            Art(10).Line.Endpoint.X = Width
            Art(10).Line.Endpoint.Y = 0

            ' Reflection across the Y axis: line X values are negated, each arc's start angle
            ' becomes 180 minus itself and its sweep is negated, e.g. Art(1) start 180 sweep Sweep
            ' becomes start 0 sweep -Sweep.
            If Mirror = True Then

                Art(0).Line.Endpoint.X = -Art(0).Line.Endpoint.X
                Art(1).Circ.StartAngle = 180 - Art(1).Circ.StartAngle
                Art(1).Circ.Sweep = -Art(1).Circ.Sweep
                Art(2).Line.Endpoint.X = -Art(2).Line.Endpoint.X
                Art(3).Circ.StartAngle = 180 - Art(3).Circ.StartAngle
                Art(3).Circ.Sweep = -Art(3).Circ.Sweep
                Art(4).Line.Endpoint.X = -Art(4).Line.Endpoint.X
                Art(5).Line.Endpoint.X = -Art(5).Line.Endpoint.X
                Art(6).Line.Endpoint.X = -Art(6).Line.Endpoint.X
                Art(7).Circ.StartAngle = 180 - Art(7).Circ.StartAngle
                Art(7).Circ.Sweep = -Art(7).Circ.Sweep
                Art(8).Line.Endpoint.X = -Art(8).Line.Endpoint.X
                Art(9).Circ.StartAngle = 180 - Art(9).Circ.StartAngle
                Art(9).Circ.Sweep = -Art(9).Circ.Sweep
                Art(10).Line.Endpoint.X = -Art(10).Line.Endpoint.X

            End If

            ' With Fill set, a copy with True in the last argument is added first, then the
            ' outline with False always follows, so a filled lead takes two slots in
            ' LandPatrn.Comp.
            If Fill Then
                i = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(i)
                LandPatrn.Comp(i) = CreatePoly(LayerNumber.Comp, Origin, View, Art, 0, Rot, True, "", True)
            End If

            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreatePoly(LayerNumber.Comp, Origin, View, Art, 0, Rot, True, "", False)

        End If

        Return (TerminalAbut)

    End Function

    ''' <summary>
    ''' Draws a lead with one bend of thickness T over the pad Rect and returns True when the bend
    ''' diameter came out negative; Indent of 2 lifts the top edge above the pad height.
    ''' </summary>
    Public Function AddBentTOH(ByVal Origin As sLoc, ByVal T As Double, ByVal Rect As sRect, ByVal Rot As Integer, ByVal Mirror As Boolean, ByVal View As String, ByVal Fill As Boolean) As Boolean

        Dim i As Integer

        Dim Dia, Dia2, MinDia, R As Double
        Dim Indent, SmallRad As Double
        Dim Art() As sPlySgmnt
        Dim LocCir, Loc1, Loc2 As sLoc
        Dim ClsUpBy As Double
        Dim ConvexDir As Boolean

        Indent = 2


        '1.25 double terminal convex
        '1.5 circle terminal
        '0.8 single terminal
        'compare to width

        Rect.size.halfH = Calculations.CalcHalf(Rect.size.H) 'make adjustments to refelect pad as Supplied as Half.
        Rect.size.halfW = Calculations.CalcHalf(Rect.size.W) 'make adjustments to refelect pad as Supplied as Half.

        'NEED to Verify size and terminal condition!!!!!!!!!!!!!
        'assume smalles width as ? for now test with 0.35 incraments,
        If T >= 1.25 Then
            Dia = 2 * T

        ElseIf T >= 0.8 Then

            Dia = 1.5 * T
        Else
            Dia = T

        End If

        ' A diameter above either half-size becomes the side with the smaller half minus T; with H
        ' = 2 the smaller, T = 1.0 gives 1.0, while T = 2.5 gives -0.5 and a True result.
        If Dia > Rect.size.halfH Or Dia > Rect.size.halfW Then
            If Rect.size.halfH < Rect.size.halfW Then
                Dia = Rounding.Round5(Rect.size.H - T)
            Else
                Dia = Rounding.Round5(Rect.size.W - T)
            End If
        End If

        If Dia < 0 Then
            ConvexDir = True
        Else
            ConvexDir = False
        End If

        ' A diameter of exactly zero returns False yet still takes the short form below.
        If Dia > 0 Then

            ' Origin moves left by the pad width, so segments laid out from X = 0 to W end with
            ' their right side at the incoming Origin.
            Origin.X = Rounding.Round5(Origin.X - Rect.size.W) 'adjust X to use righ hand coordinates
            ReDim Art(6)
            ' With Dia 1.0 and T 1.0, R is 2, the outer quarter arc Art(1) has diameter 4 and the
            ' inner arc Art(5) diameter 2.
            R = Dia + T
            Dia2 = 2 * R
            MinDia = 2 * Dia 'origionaly snapped code using 50% higher width accept for spanish Ovals wigt using smalest pad for size comparison.

            Art(0).Type = Shape.Line.Name
            Art(0).Line.Endpoint.X = 0
            ' The outer edge stops R below the top so the quarter arc of radius R ends level at Y
            ' = H + Indent, where Art(2) runs across to W.
            Art(0).Line.Endpoint.Y = Rect.size.H - R + Indent
            Art(1).Type = Shape.Circ.Name
            Art(1).Circ.D = Dia2
            Art(1).Circ.StartAngle = 180
            Art(1).Circ.Sweep = 90
            Art(2).Type = Shape.Line.Name
            Art(2).Line.Endpoint.X = Rect.size.W
            Art(2).Line.Endpoint.Y = Rect.size.H + Indent
            Art(3).Type = Shape.Line.Name
            Art(3).Line.Endpoint.X = Art(2).Line.Endpoint.X
            Art(3).Line.Endpoint.Y = Art(2).Line.Endpoint.Y - T
            Art(4).Type = Shape.Line.Name
            Art(4).Line.Endpoint.X = T + Dia
            Art(4).Line.Endpoint.Y = Art(3).Line.Endpoint.Y
            Art(5).Type = Shape.Circ.Name
            Art(5).Circ.D = MinDia
            Art(5).Circ.StartAngle = 270
            Art(5).Circ.Sweep = -90
            Art(6).Type = Shape.Line.Name
            Art(6).Line.Endpoint.X = T
            Art(6).Line.Endpoint.Y = 0

            If Mirror Then

            End If
        Else
            ' Short form: Origin moves left by T only, and the outline is a straight edge, one
            ' quarter arc of radius T and a return to (T, 0).
            Origin.X = Rounding.Round5(Origin.X - T)
            ReDim Art(2)
            R = T
            Dia2 = 2 * R
            Art(0).Type = Shape.Line.Name
            Art(0).Line.Endpoint.X = 0
            Art(0).Line.Endpoint.Y = Rect.size.H - R + Indent
            Art(1).Type = Shape.Circ.Name
            Art(1).Circ.D = Dia2
            Art(1).Circ.StartAngle = 180
            Art(1).Circ.Sweep = 90
            Art(2).Type = Shape.Line.Name
            Art(2).Line.Endpoint.X = T
            Art(2).Line.Endpoint.Y = 0


        End If

        ' Same two-slot pattern as AddBentTOV: the filled copy first when requested, then the
        ' outline every time.
        If Fill Then
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreatePoly(LayerNumber.Comp, Origin, View, Art, 0, Rot, True, "", True)
        End If

        'scale articraf by adding to incoming x,y & + or - based on mirror. Rotation will be based on library references, and not function.
        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        LandPatrn.Comp(i) = CreatePoly(LayerNumber.Comp, Origin, View, Art, 0, Rot, True, "", False)

        Return (ConvexDir)

    End Function

    ''' <summary>
    ''' Draws a straight header pin from six lines: a body to one half-width above the tip, a cross
    ''' line, and a point reaching the full length at the centre. Rect.size.halfW and halfH are
    ''' read, not computed, so the caller must set them; the Comp slot is reserved before the
    ''' segments are built.
    ''' </summary>
    Public Sub AddSqStraightHdrPin(ByVal Origin As sLoc, ByVal view As String, ByVal Rect As sRect, ByVal Rot As Integer)

        Dim i As Integer = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        Dim Art() As sPlySgmnt
        Dim Index1 As Integer
        ReDim Art(5)

        For Index1 = 0 To 5
            Art(Index1).Type = Shape.Line.Name
        Next

        ' For 90 or 270 the pin is laid out along negative X with height and width in swapped
        ' roles, and Rot is reduced by 90, so CreatePoly gets 0 or 180 from this branch.
        If Rot = 90 Or Rot = 270 Then

            Rot = Rot - 90
            Art(0).Line.Endpoint.Y = 0
            Art(0).Line.Endpoint.X = -Rect.size.W + Rect.size.halfH
            Art(1).Line.Endpoint.Y = Rect.size.H
            Art(1).Line.Endpoint.X = Art(0).Line.Endpoint.X
            Art(2).Line.Endpoint.Y = Art(0).Line.Endpoint.Y
            Art(2).Line.Endpoint.X = Art(0).Line.Endpoint.X
            Art(3).Line.Endpoint.Y = Rect.size.halfH
            Art(3).Line.Endpoint.X = -Rect.size.W
            Art(4).Line.Endpoint.Y = Art(1).Line.Endpoint.Y
            Art(4).Line.Endpoint.X = Art(1).Line.Endpoint.X
            Art(5).Line.Endpoint.Y = Art(1).Line.Endpoint.Y
            Art(5).Line.Endpoint.X = 0

        Else

            ' Example: W = 0.6, halfW 0.3, H = 2 put the cross line at Y = -1.7 and the tip at
            ' (0.3, -2); Art(2) returns to X = 0 so both tip lines start from the left side.
            Art(0).Line.Endpoint.X = 0
            Art(0).Line.Endpoint.Y = -Rect.size.H + Rect.size.halfW
            Art(1).Line.Endpoint.X = Rect.size.W
            Art(1).Line.Endpoint.Y = Art(0).Line.Endpoint.Y
            Art(2).Line.Endpoint.X = Art(0).Line.Endpoint.X
            Art(2).Line.Endpoint.Y = Art(0).Line.Endpoint.Y
            Art(3).Line.Endpoint.X = Rect.size.halfW
            Art(3).Line.Endpoint.Y = -Rect.size.H
            Art(4).Line.Endpoint.X = Art(1).Line.Endpoint.X
            Art(4).Line.Endpoint.Y = Art(1).Line.Endpoint.Y
            Art(5).Line.Endpoint.X = Art(1).Line.Endpoint.X
            Art(5).Line.Endpoint.Y = 0

        End If

        LandPatrn.Comp(i) = CreatePoly(LayerNumber.Comp, Origin, view, Art, 0, Rot, False, "", False)

    End Sub


#End Region

    ''' <summary>
    ''' Builds fiducial i at Origin with four art entries: the land on the Top and PMT layers, a
    ''' mask circle on SMT and a keep-out circle on KT, all sized from UsrPref.Fiducial, and a stack
    ''' name of the shape symbol and mm2c codes.
    ''' </summary>
    Public Sub AddFiducial(ByVal i As Integer, ByVal Origin As sLoc)

        ' ReDim Preserve sets the upper bound to i, keeping earlier entries and dropping any above
        ' i, so fiducials must be added in index order; Art gets slots 0 to 3.
        ReDim Preserve LandPatrn.Fiducials(i)
        ReDim Preserve LandPatrn.Fiducials(i).Art(3)

        Dim s As String

        ' Names are one-based: i = 0 gives "FID1".
        LandPatrn.Fiducials(i).Name = "FID" & (i + 1).ToString("0")

        LandPatrn.Fiducials(i).Loc.X = Origin.X
        LandPatrn.Fiducials(i).Loc.Y = Origin.Y
        ' The flags are set before the Create calls because each call takes its slot's flag as the
        ' fill argument.
        LandPatrn.Fiducials(i).Art(0).Filled = True
        LandPatrn.Fiducials(i).Art(1).Filled = True
        LandPatrn.Fiducials(i).Art(2).Filled = True
        LandPatrn.Fiducials(i).Art(3).Filled = True


        ' Only the square shape is matched; every other value draws a circle. The square land
        ' takes UsrPref.Fiducial.Rot, the circular land sets no rotation.
        Select Case UsrPref.Fiducial.Shape

            Case Shape.Sqr.Name

                Dim Rect As sRect
                LandPatrn.Fiducials(i).StkName = Shape.Sqr.sym
                Rect.size.H = UsrPref.Fiducial.Land
                Rect.size.W = UsrPref.Fiducial.Land

                LandPatrn.Fiducials(i).Art(0) = CreateRect(LayerNumber.Top, Origin, "T", Rect, 0, "", LandPatrn.Fiducials(i).Art(0).Filled)
                LandPatrn.Fiducials(i).Art(0).Rot = UsrPref.Fiducial.Rot
                ' s holds the land size code; it ends the base stack name and is compared with the
                ' mask and keep-out codes below.
                s = Utilities.mm2c(Rect.size.W)
                LandPatrn.Fiducials(i).Art(1) = CreateRect(LayerNumber.PMT, Origin, "T", Rect, 0, "", LandPatrn.Fiducials(i).Art(1).Filled)
                LandPatrn.Fiducials(i).Art(1).Rot = UsrPref.Fiducial.Rot

            Case Else

                Dim Cir As sCirc
                LandPatrn.Fiducials(i).StkName = Shape.Circ.sym
                Cir.D = UsrPref.Fiducial.Land
                LandPatrn.Fiducials(i).Art(0) = CreateCircle(LayerNumber.Top, Origin, "T", Cir, 0, "", LandPatrn.Fiducials(i).Art(0).Filled)
                s = Utilities.mm2c(Cir.D)
                LandPatrn.Fiducials(i).Art(1) = CreateCircle(LayerNumber.PMT, Origin, "T", Cir, 0, "", LandPatrn.Fiducials(i).Art(1).Filled)

        End Select

        With LandPatrn

            .Fiducials(i).StkName = .Fiducials(i).StkName & s

            Dim Cir As sCirc

            Cir.D = UsrPref.Fiducial.Mask

            ' The mask part is omitted only when the fiducial is circular and the mask code equals
            ' the land code; a square fiducial always gets "m", the circle symbol and the mask
            ' code.
            If (UsrPref.Fiducial.Shape = Shape.Circ.Name And s = Utilities.mm2c(Cir.D)) = False Then
                .Fiducials(i).StkName = .Fiducials(i).StkName & "m"
                If UsrPref.Fiducial.Shape <> Shape.Circ.Name Then .Fiducials(i).StkName = .Fiducials(i).StkName & Shape.Circ.sym

                .Fiducials(i).StkName = .Fiducials(i).StkName & Utilities.mm2c(Cir.D)

            End If

            ' The mask circle takes its fill flag from Art(1) and the keep-out circle from Art(2),
            ' as the Create calls returned them.
            .Fiducials(i).Art(2) = CreateCircle(LayerNumber.SMT, Origin, "T", Cir, 0, "", .Fiducials(i).Art(1).Filled)


            Cir.D = UsrPref.Fiducial.KpOut

            ' The keep-out part follows the same rule with "k", comparing the keep-out code with
            ' the land code.
            If (UsrPref.Fiducial.Shape = Shape.Circ.Name And s = Utilities.mm2c(Cir.D)) = False Then

                .Fiducials(i).StkName = .Fiducials(i).StkName & "k"
                If UsrPref.Fiducial.Shape <> Shape.Circ.Name Then .Fiducials(i).StkName = .Fiducials(i).StkName & Shape.Circ.sym
                .Fiducials(i).StkName = .Fiducials(i).StkName & Utilities.mm2c(Cir.D)

            End If

            .Fiducials(i).Art(3) = CreateCircle(LayerNumber.KT, Origin, "T", Cir, 0, "K", .Fiducials(i).Art(2).Filled)

            ' Any nonzero rotation appends "_45", whatever the angle.
            If UsrPref.Fiducial.Rot <> 0 Then

                .Fiducials(i).StkName = .Fiducials(i).StkName & "_45"

            End If

        End With

    End Sub

#End Region


End Module
