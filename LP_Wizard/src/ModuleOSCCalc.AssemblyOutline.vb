' Builds the assembly-layer drawing for a land pattern and a separate silkscreen pin-1 dot.
' CreateAsyOtl sizes the body rectangle from the maximum, minimum or nominal component dimensions.
' It then appends an outline, two dimension annotations, a pin-1 circle or triangle, optional land
' outlines and centred text. Each graphic is appended the same way: GetArtworkSize or
' GetDimArtSize gives an index N, the array is grown with ReDim Preserve to upper bound N, and
' slot N is filled. CreateAsyOtl writes the module-level AssyRef before anything reads it. Both
' routines expect ThisDoc and LandPatrn, including pin locations and pattern dimensions, to be
' filled already.
Imports LPCore
Imports LPCore.Data.Structures
Imports LP_Misc.Rounding

Partial Module ModuleOSCCalc


#Region "   Assembly Graphics Rectangle"

    '***********************************************************
    'Procedure: CreateAsyOtl
    'Purpose: Create the assembly outline and text.
    '***********************************************************
    Private Sub CreateAsyOtl()

        Dim dwg As String
        Dim TBar As Double
        Dim CCirc As sCirc
        Dim Loc As sLoc
        Dim Ref As sRect
        Dim Ang As Integer
        Dim SolidR As Double = 0.25 '***** ONLY good for single point [5,1,2] *****
        Dim a As Integer
        Dim iPinPad As Integer
        Dim N As Integer
        Dim W As Double
        Dim H As Double

        'Set dimensional reference for the assembly.
        Select Case ThisDoc.Draft.AssyMap
            ' AssyMap 0 picks maximum body dimensions, 2 picks minimum, and any other value picks
            ' nominal. dwg holds the matching resource text that is appended to both dimension
            ' labels.
            Case 0
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.max
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.max
                dwg = My.Resources.String_max
            Case 2
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.min
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.min
                dwg = My.Resources.String_min
            Case Else
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.nom
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.nom
                dwg = My.Resources.String_nom
        End Select
        ' Rounding to AssyRnd comes before the halves are taken, so the halves and every position
        ' built from them agree with the rounded size.
        AssyRef.size.W = RoundOff(AssyRef.size.W, ThisDoc.Draft.AssyRnd)
        AssyRef.size.H = RoundOff(AssyRef.size.H, ThisDoc.Draft.AssyRnd)
        AssyRef.size.halfW = CalcHalf(AssyRef.size.W)
        AssyRef.size.halfH = CalcHalf(AssyRef.size.H)
        'Create Assembly outline
        If ThisDoc.Draft.AsyLn > 0 Then
            ' Outline, dimensions, pin-1 marker and land outlines are drawn only for a positive
            ' line width; the centred text at the end is still considered otherwise. Loc is reset
            ' to the origin here and keeps that value for the pin-1 marker if no case below moves
            ' it.
            Loc.X = 0 : Loc.Y = 0
            N = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(N)
            LandPatrn.Artworks(N) = CreateRect(LayerNumber.ADT, Loc, DimMod.Top, AssyRef, ThisDoc.Draft.AsyLn,,)
            'Add assembly dimensions
            N = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(N)
            LandPatrn.DimPts(N).iLyr = LayerNumber.ADT
            LandPatrn.DimPts(N).View = DimMod.Top
            'Measured in X first
            LandPatrn.DimPts(N).PtA.X = -AssyRef.size.W / 2
            LandPatrn.DimPts(N).PtA.Y = -AssyRef.size.H / 2
            LandPatrn.DimPts(N).PtB.X = -LandPatrn.DimPts(N).PtA.X
            LandPatrn.DimPts(N).PtB.Y = LandPatrn.DimPts(N).PtA.Y
            LandPatrn.DimPts(N).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.AsyLn) / 2
            LandPatrn.DimPts(N).Offset = DimMod.Up
            LandPatrn.DimPts(N).Extend = DimMod.Lt
            LandPatrn.DimPts(N).Orient = DimMod.H
            ' Body styles 0, 1 and 4 label the dimensions L1/L2; every other style uses A/B, each
            ' followed by the dwg suffix.
            If ThisDoc.Comp.Misc.BodyStyle < 2 OrElse ThisDoc.Comp.Misc.BodyStyle = 4 Then
                LandPatrn.DimPts(N).Value = String.Concat("L1", dwg)
            Else
                LandPatrn.DimPts(N).Value = String.Concat("A", dwg)
            End If
            N = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(N)
            LandPatrn.DimPts(N).iLyr = LayerNumber.ADT
            LandPatrn.DimPts(N).View = DimMod.Top
            'Now Measured in Y
            LandPatrn.DimPts(N).PtA.X = AssyRef.size.W / 2
            LandPatrn.DimPts(N).PtA.Y = -AssyRef.size.H / 2
            LandPatrn.DimPts(N).PtB.X = LandPatrn.DimPts(N).PtA.X
            LandPatrn.DimPts(N).PtB.Y = -LandPatrn.DimPts(N).PtA.Y
            LandPatrn.DimPts(N).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.AsyLn) / 2
            LandPatrn.DimPts(N).Offset = DimMod.Up
            LandPatrn.DimPts(N).Extend = DimMod.DnRt
            LandPatrn.DimPts(N).Orient = DimMod.V
            If ThisDoc.Comp.Misc.BodyStyle < 2 OrElse ThisDoc.Comp.Misc.BodyStyle = 4 Then
                LandPatrn.DimPts(N).Value = String.Concat("L2", dwg)
            Else
                LandPatrn.DimPts(N).Value = String.Concat("B", dwg)
            End If

            'Create Pin 1 and Pad 1 ID
            If ThisDoc.Unit >= iUnit.Inches Then
                TBar = 1.27
            Else
                TBar = 1
            End If
            'create circle or triangle to match pad
            If AssyRef.size.W < TBar Or AssyRef.size.H < TBar Then
                If AssyRef.size.W < AssyRef.size.H Then
                    TBar = AssyRef.size.W
                Else
                    TBar = AssyRef.size.H
                End If
            End If
            If Not (AssyRef.size.W < TBar Or AssyRef.size.H < TBar) Then
                ' N is reused as a shape flag before serving as an array index again. A circle
                ' needs W > 3·TBar and H > 4·TBar. With TBar=1, a 5 by 5 body gets a circle and a
                ' 5 by 3 body gets a triangle.
                If AssyRef.size.W > 3 * TBar And AssyRef.size.H > 4 * TBar Then
                    N = 0 'Pin 1 is circle
                Else
                    N = 1 'triangle
                End If
                W = AssyRef.size.halfW
                H = AssyRef.size.halfH
                ' Body styles 0 and 4 place the marker at the corner given by pin 1's Map, 1 to 4.
                ' Ang turns the triangle 0, 270, 180 or 90 degrees. A circle is pulled one unit
                ' inward in both X and Y so it sits inside the corner. Any other Map leaves Loc at
                ' the origin and Ang at 0.
                Select Case ThisDoc.Comp.Misc.BodyStyle
                    Case 0, 4
                        Select Case LandPatrn.Pins(1).Map
                            Case 1
                                Loc.X = -W  'Pt.X - RefRect.size.W / 2
                                Loc.Y = H  'Pt.Y + RefRect.size.H / 2
                                If N = 0 Then   'Move circle in to intuit corner.
                                    Loc.X = Loc.X + 1
                                    Loc.Y = Loc.Y - 1
                                End If
                                Ang = 0
                            Case 2
                                Loc.X = -W  'Pt.X - RefRect.size.W / 2
                                Loc.Y = -H  'Pt.Y - RefRect.size.H / 2
                                If N = 0 Then   'Move circle in to intuit corner.
                                    Loc.X = Loc.X + 1
                                    Loc.Y = Loc.Y + 1
                                End If
                                Ang = 270
                            Case 3
                                Loc.X = W  'Pt.X + RefRect.size.W / 2
                                Loc.Y = -H 'Pt.Y - RefRect.size.H / 2
                                If N = 0 Then   'Move circle in to intuit corner.
                                    Loc.X = Loc.X - 1
                                    Loc.Y = Loc.Y + 1
                                End If
                                Ang = 180
                            Case 4
                                Loc.X = W   'Pt.X + RefRect.size.W / 2
                                Loc.Y = H  'Pt.Y + RefRect.size.H / 2
                                If N = 0 Then   'Move circle in to intuit corner.
                                    Loc.X = Loc.X - 1
                                    Loc.Y = Loc.Y - 1
                                End If
                                Ang = 90
                        End Select
                    Case Else
                        ' Other styles treat Map 1, B, B+1 and SigPos as the four corners. Any
                        ' other Map means pin 1 lies along a side.
                        Select Case LandPatrn.Pins(1).Map
                            Case 1
                                Loc.X = -W  'Pt.X - RefRect.size.W / 2
                                Loc.Y = H  'Pt.Y + RefRect.size.H / 2
                                If N = 0 Then   'Move circle in to intuit corner.
                                    Loc.X = Loc.X + 1
                                    Loc.Y = Loc.Y - 1
                                End If
                                Ang = 0
                            Case ThisDoc.Comp.Pins.B
                                Loc.X = -W  'Pt.X - RefRect.size.W / 2
                                Loc.Y = -H  'Pt.Y - RefRect.size.H / 2
                                If N = 0 Then   'Move circle in to intuit corner.
                                    Loc.X = Loc.X + 1
                                    Loc.Y = Loc.Y + 1
                                End If
                                Ang = 270
                            Case ThisDoc.Comp.Pins.B + 1
                                Loc.X = W  'Pt.X + RefRect.size.W / 2
                                Loc.Y = -H 'Pt.Y - RefRect.size.H / 2
                                If N = 0 Then   'Move circle in to intuit corner.
                                    Loc.X = Loc.X - 1
                                    Loc.Y = Loc.Y + 1
                                End If
                                Ang = 180
                            Case ThisDoc.Comp.Pins.SigPos
                                Loc.X = W   'Pt.X + RefRect.size.W / 2
                                Loc.Y = H  'Pt.Y + RefRect.size.H / 2
                                If N = 0 Then   'Move circle in to intuit corner.
                                    Loc.X = Loc.X - 1
                                    Loc.Y = Loc.Y - 1
                                End If
                                Ang = 90
                            Case Else 'Dual packages need to place pad 1 on the side of the comp
                                ' For a side pin, the circle takes pin 1's Y from the component
                                ' pin table. With LandsOnAssembly 1 or 2, X is one unit inside the
                                ' land's inner edge. For a left pin at X=-3 with halfY1=0.5, that
                                ' gives 1-3+0.5=-1.5. Otherwise X is one unit inside the body
                                ' edge. A right-hand pin mirrors this.
                                If N = 0 Then   'Circle
                                    If LandPatrn.Pins(1).Loc.X < 0 Then
                                        Loc.Y = ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(1).Map).Loc.Y
                                        Loc.X = 1 'Move circle in to intuit corner.
                                        If ThisDoc.Proc.Setting.LandsOnAssembly = 1 Or ThisDoc.Proc.Setting.LandsOnAssembly = 2 Then
                                            Loc.X = Loc.X + LandPatrn.Pins(1).Loc.X + LandPatrn.Dimens.halfY1
                                        Else
                                            Loc.X = Loc.X - W
                                        End If
                                    Else
                                        Loc.Y = ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(1).Map).Loc.Y
                                        Loc.X = Loc.X - 1 'Move circle in to intuit corner.
                                        If ThisDoc.Proc.Setting.LandsOnAssembly = 1 Or ThisDoc.Proc.Setting.LandsOnAssembly = 2 Then
                                            Loc.X = Loc.X + LandPatrn.Pins(1).Loc.X - LandPatrn.Dimens.halfY1
                                        Else
                                            Loc.X = Loc.X + W
                                        End If
                                    End If
                                Else 'Triangle
                                    ' A zero TBar suppresses the triangle, because the drawing
                                    ' call below runs only for TBar > 0.
                                    TBar = 0    'TBar should be zero for other cases.
                                End If
                        End Select
                End Select
                Select Case N
                    Case 0
                        ' The circle's diameter is the possibly shrunk TBar.
                        CCirc.D = TBar
                        N = GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(N)
                        LandPatrn.Artworks(N) = CreateCircle(LayerNumber.ADT, Loc, DimMod.Top, CCirc, ThisDoc.Draft.AsyLn,,)
                    Case 1
                        If TBar > 0 Then CreatePolTriangle(LayerNumber.ADT, Loc, Ang, TBar)
                End Select
            End If

            'Add Land squares
            If ThisDoc.Proc.Setting.LandsOnAssembly = 2 Then
                Ref.size.W = LandPatrn.Dimens.Y1 - ThisDoc.Draft.AsyLn
                Ref.size.H = LandPatrn.Dimens.X1 - ThisDoc.Draft.AsyLn
                For a = 1 To UBound(LandPatrn.Pins)
                    If LandPatrn.Pins(a).bShow Then
                        Loc.X = LandPatrn.Pins(a).Loc.X : Loc.Y = LandPatrn.Pins(a).Loc.Y
                        If a = 1 Then
                            ' Pin 1 uses Pin1Shape and all other pins use PadShape. A value of 1
                            ' draws a rectangle; any other value draws an obround rotated by the
                            ' pin's Rot.
                            iPinPad = ThisDoc.Proc.Setting.Pin1Shape
                        Else
                            iPinPad = ThisDoc.Proc.Setting.PadShape
                        End If
                        N = GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(N)
                        If iPinPad = 1 Then     'Rectangle
                            LandPatrn.Artworks(N) = CreateRect(LayerNumber.ADT, Loc, _
                            DimMod.Top, Ref, ThisDoc.Draft.AsyLn,,)
                        Else                    'Obround
                            LandPatrn.Artworks(N) = CreateObl(LayerNumber.ADT, Loc, _
                            DimMod.Top, Ref, ThisDoc.Draft.AsyLn, LandPatrn.Pins(a).Rot)
                        End If
                    End If
                Next
            End If
        End If

        'Text placed in center of assembly graphic.
        If ThisDoc.Draft.AssyTxt.Hmax > 0 Then Call AddAsyText(AssyRef.size.W, AssyRef.size.H)

    End Sub

    ''' <summary>
    ''' Add an assembly 'Dot'.
    ''' </summary>
    ''' <remarks>Uses the Silkscreen outline.</remarks>
    Private Sub AddAssyDot()
        'round up corner on orthogonal pad or component.  Only circles.
        Dim N As Integer
        ' The dot diameter is twice IDot: 0.254 in inch units and 0.25 otherwise.
        Dim CCirc As sCirc
        Dim IDot As Double
        Dim Loc As sLoc
        Dim Off1 As Double
        Dim Off2 As Double

        If ThisDoc.Unit >= iUnit.Inches Then
            IDot = 0.127
        Else
            IDot = 0.125
        End If
        CCirc.D = 2 * IDot
        ' Off1 is pad clearance plus half the silk line plus the dot diameter. Off2 adds half the
        ' land's X1 to Off1 to clear pin 1's land vertically. For example, Silk2Pad 0.2, SilkLn
        ' 0.2, diameter 0.25 and halfX1 0.3 give Off1=0.55 and Off2=0.85.
        Off1 = ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn / 2 + CCirc.D
        Off2 = LandPatrn.Dimens.halfX1 + Off1 'The horizontal element
        'do the pin 1 corner
        Loc.Y = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.Pin1Loc).Loc.Y 'well pin 1 has a center Y
        If ThisDoc.Comp.Misc.BodyStyle = 0 OrElse ThisDoc.Comp.Misc.BodyStyle = 4 Then     'Square
            ' For body styles 0 and 4, the dot sits horizontally beyond pin 1's land on the side
            ' the land lies. Here Off1 leaves out the half silk line width.
            Off1 = ThisDoc.Rule.Silk2Pad + CCirc.D
            If LandPatrn.Pins(1).Loc.X > 0 Then     '.X>0 left center
                Loc.X = LandPatrn.Pins(1).Loc.X + LandPatrn.Dimens.halfY1 + Off1
            Else
                Loc.X = LandPatrn.Pins(1).Loc.X - LandPatrn.Dimens.halfY1 - Off1
            End If
        Else    '1,2,3
            Off1 = ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn / 2 + CCirc.D
            ' For corner-mapped pins, the dot goes outside the nominal body edge by Off1. It moves
            ' up or down by Off2 so it clears the corner land.
            Select Case LandPatrn.Pins(1).Map
                Case 1
                    Loc.X = -ThisDoc.Comp.Dimens.A.nom / 2 - Off1
                    Loc.Y = Loc.Y + Off2
                Case ThisDoc.Comp.Pins.B
                    Loc.X = -ThisDoc.Comp.Dimens.A.nom / 2 - Off1
                    Loc.Y = Loc.Y - Off2
                Case ThisDoc.Comp.Pins.B + 1
                    Loc.X = ThisDoc.Comp.Dimens.A.nom / 2 + Off1
                    Loc.Y = Loc.Y - Off2
                Case ThisDoc.Comp.Pins.SigPos
                    Loc.X = ThisDoc.Comp.Dimens.A.nom / 2 + Off1
                    Loc.Y = Loc.Y + Off2
                Case Else
                    ' A side-mapped pin 1 gets the same horizontal placement as the square body
                    ' styles.
                    Off1 = ThisDoc.Rule.Silk2Pad + CCirc.D
                    If LandPatrn.Pins(1).Loc.X > 0 Then     '.X>0 left center
                        Loc.X = LandPatrn.Pins(1).Loc.X + LandPatrn.Dimens.halfY1 + Off1
                    Else
                        Loc.X = LandPatrn.Pins(1).Loc.X - LandPatrn.Dimens.halfY1 - Off1
                    End If
            End Select
            ' Only this branch snaps Y with Round5.
            Loc.Y = Round5(Loc.Y)
        End If
        ' X is always rounded down to the XY rounding step, whichever branch set it.
        Loc.X = RoundDown(Loc.X, ThisDoc.Proc.Setting.XYrnd)
        N = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(N)
        ' The circle goes on the silkscreen layer with a line width equal to its diameter.
        LandPatrn.Artworks(N) = CreateCircle(LayerNumber.SST, Loc, DimMod.Top, CCirc, CCirc.D,,)

    End Sub
#End Region
End Module
