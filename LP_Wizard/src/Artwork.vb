Imports LPCore
Imports LPCore.Data
Imports LP_misc
Partial Module Artwork


    ''' <summary>
    ''' Builds the artwork list for padstack iStk in this order: copper, solder mask, paste mask
    ''' and, when enabled, assembly. Circles add assembly last and rectangles add it second. The
    ''' name starts from the copper symbol and size. An "m" or "p" part is appended only when that
    ''' mask's shape or size text differs from the copper's.
    ''' </summary>
    Public Sub CreateSMPadstack(ByVal iStk As Integer, ByVal width As Double, ByVal length As Double, ByVal SwapXY As Boolean, ByVal CornerRad As Double, ByVal Rot As Integer, ByVal ApplyWeb As Boolean)
        'Create Padstack Artwork
        'This function applies to Solder Mask, Paste Mask and Assembly
        'layer types

        Dim NameStr, sym As String
        Dim SmkNameStr As String, PmkNameStr As String

        Dim SmkLength, SmkHeight As Double
        Dim PmkLength, PmkHeight As Double
        Dim CrRad As Double
        Dim SmkCrRad, PmkCrRad As Double
        Dim OrgWidth, OrgLength As Double

        Dim Loc As Structures.sLoc
        Dim Circ As Structures.sCirc
        Dim PadRect As Structures.sRect
        Dim Art As Structures.sArt
        Dim arti As Integer

        Dim tmpTp As String
        Dim s, DimStrm As String
        Dim AreaOfPmk As Double
        Dim IsNewMlsd As Boolean

        OrgLength = length
        OrgWidth = width
        CrRad = CornerRad
        IsNewMlsd = False

        ' With SwapXY the X mask offset grows the height instead of the length. Example: width
        ' 0.6, length 1.2, SolderMaskX 0.05, SolderMaskY 0.1 gives 0.7 x 1.4 unswapped and 0.8 x
        ' 1.3 swapped.
        If SwapXY Then
            SmkHeight = width + (2 * ThisDoc.Proc.Setting.SolderMaskY)
            SmkLength = length + (2 * ThisDoc.Proc.Setting.SolderMaskX)
        Else
            SmkHeight = width + (2 * ThisDoc.Proc.Setting.SolderMaskX)
            SmkLength = length + (2 * ThisDoc.Proc.Setting.SolderMaskY)
        End If

        ' Only pin one (iStk 0) of a non-circular pad with a known pitch and a positive minimum
        ' web decides the web adjustment. Stacks built later with ApplyWeb read the SolderMaskAdj
        ' value stored here, so stack 0 has to be processed first.
        If iStk = 0 And _
                ThisDoc.Comp.Dimens.Pitch > 0 And _
                ThisDoc.Rule.SMWebMin > 0 And _
                Not LandPatrn.PadStacks(iStk).Sym = Shape.Circ.sym Then

            'A positive minimum web exists on the solder mask layer
            'and pin one of the component is under process.
            If ThisDoc.Comp.Dimens.Pitch - SmkHeight < ThisDoc.Rule.SMWebMin Then
                'The actual web between adjacent landspatrn's will be smaller
                'than the required minimum web. The vlaue should be increased.
                ' So this should be done when a joint of web wih adjiacent component
                'exists.
                ThisDoc.Proc.Setting.SolderMaskAdj = ThisDoc.Comp.Dimens.Pitch - width
                ' The mask height becomes the pitch, so neighbouring openings meet and no web is
                ' left. Example: pitch 0.5, width 0.3, mask offset 0.05 gives height 0.4 and web
                ' 0.1. With SMWebMin 0.15 the adjustment is 0.2 and the height becomes 0.5.
                SmkHeight = width + ThisDoc.Proc.Setting.SolderMaskAdj
                IsNewMlsd = True
            Else
                ' Reset to 0 so that later ApplyWeb stacks keep their normal mask height.
                ThisDoc.Proc.Setting.SolderMaskAdj = 0
                IsNewMlsd = False
            End If

        ElseIf ApplyWeb Then
            ' iStk is 1,2,3,... and not zero
            'The padsatck exists
            'and ApplyWeb = True. This is the case when the padstack applies to
            ' A thermal relief pad or an antpad.
            'Therefore the web with the adjacemt compoennt is constant and is defined by
            'Proc.Setting.SolderMaskAdj
            If ThisDoc.Proc.Setting.SolderMaskAdj > 0 Then
                ' Only the height takes the shared adjustment. The length keeps its normal mask
                ' offset.
                SmkHeight = width + ThisDoc.Proc.Setting.SolderMaskAdj
                IsNewMlsd = True
            End If
        End If

        'Calculate paste mask artwork length and width
        If ThisDoc.Proc.Setting.PasteMaskMethod = 1 Then
            'Reduce area %
            'Paste mask. Reduce area by using actual aperture measurements.
            'The reduction is indepenadent from the rotation.
            'Rot= 0 90 180 270 The reduction is the same
            AreaOfPmk = Quadratic(OrgLength, OrgWidth, ThisDoc.Proc.Setting.PasteMaskProcentage)
            ' The same amount from Quadratic is taken off both sides, so the result does not
            ' depend on rotation. Example: a return of 0.1 on a 1.0 x 0.5 pad gives a 0.9 x 0.4
            ' opening.
            PmkLength = LP_misc.Rounding.Round5(OrgLength - AreaOfPmk)
            PmkHeight = LP_misc.Rounding.Round5(OrgWidth - AreaOfPmk)

            ' ALSO THE X AND Y MUST BE CALCULATED, BUT APPLY ONLY TO ROUNDED SHAPES

            'For rounded shapes onle. The Px and Py values
            'area  calculated based on area of the paste mask opening rectangle and is constant
            ThisDoc.Proc.Setting.PasteMaskX = -AreaOfPmk / 2
            ' This overwrites the shared paste offsets with half the reduction, negated, on each
            ' side. The paste corner radius step further down shrinks the radius by that amount.
            ' The values also remain in the settings for later calls.
            ThisDoc.Proc.Setting.PasteMaskY = ThisDoc.Proc.Setting.PasteMaskX
        Else
            'THE PASTE MASK X AND Y IS CALCULATED EXTERNALLY IN CalculatePastMask Sub
            If SwapXY Then
                ' Uses the paste offsets already held in the settings, swapped the same way as the
                ' solder mask offsets.
                AreaOfPmk = width + (2 * ThisDoc.Proc.Setting.PasteMaskY)
                PmkHeight = LP_misc.Rounding.Round5(AreaOfPmk)
                AreaOfPmk = length + (2 * ThisDoc.Proc.Setting.PasteMaskX)
                PmkLength = LP_misc.Rounding.Round5(AreaOfPmk)
            Else
                AreaOfPmk = width + (2 * ThisDoc.Proc.Setting.PasteMaskX)
                PmkHeight = LP_misc.Rounding.Round5(AreaOfPmk)
                AreaOfPmk = length + (2 * ThisDoc.Proc.Setting.PasteMaskY)
                PmkLength = LP_misc.Rounding.Round5(AreaOfPmk)
            End If
        End If

        'Set PowerPCB start location
        Loc.X = 0
        Loc.Y = 0

        ' *****************************************************
        'Create Artwork
        arti = -1

        ' The list is reused and cleared, so building the same stack again replaces its artwork
        ' instead of adding to it.
        If LandPatrn.PadStacks(iStk).iArt Is Nothing Then
            LandPatrn.PadStacks(iStk).iArt = New List(Of Structures.sArt)
        Else
            LandPatrn.PadStacks(iStk).iArt.Clear()
        End If

        LandPatrn.PadStacks(iStk).Rot = Rot
        sym = LandPatrn.PadStacks(iStk).Sym
        ' A circle appends to this name. The rectangle branch overwrites it.
        LandPatrn.PadStacks(iStk).Name = sym


        'Select Case symbol type
        Select Case LandPatrn.PadStacks(iStk).Sym
            Case Shape.Circ.sym
                'Symbol is a circle.
                'Scale dimension to string for circle
                DimStrm = mm2c(OrgWidth)

                'Bare CopperThe symbol
                LandPatrn.PadStacks(iStk).Name += DimStrm
                Circ.D = OrgWidth
                With LandPatrn.PadStacks(iStk)
                    .iArt.Add(CreateCircle(LayerNumber.Top, Loc, "T", _
                          Circ, 0, "", True))
                End With

                ' Assign padstack name for soder mask PS
                SmkNameStr = sym
                s = mm2c(SmkHeight)
                ' Here the mask symbol always equals the copper symbol, so the diameter text alone
                ' decides the "m" part. Diameters that round to the same text add nothing.
                If Not (SmkNameStr = sym And s = DimStrm) Then
                    LandPatrn.PadStacks(iStk).Name += "m"
                    If SmkNameStr <> sym Then _
                            LandPatrn.PadStacks(iStk).Name += SmkNameStr
                    LandPatrn.PadStacks(iStk).Name += s
                End If
                ' Create Soder Mask and Paste Mask Artwork
                ' Solder Mask Layer
                Circ.D = SmkHeight
                With LandPatrn.PadStacks(iStk)
                    .iArt.Add(CreateCircle(LayerNumber.SMT, Loc, "T", _
                         Circ, 0, "", True))
                End With

                ' Assign padstack name for paste mask PS
                PmkNameStr = sym
                s = mm2c(PmkHeight)
                If Not (PmkNameStr = sym And s = DimStrm) Then
                    LandPatrn.PadStacks(iStk).Name += "p"
                    If PmkNameStr <> sym Then _
                            LandPatrn.PadStacks(iStk).Name += PmkNameStr
                    LandPatrn.PadStacks(iStk).Name += s
                End If
                ' Create Paste Mask Artwork
                Circ.D = PmkHeight
                With LandPatrn.PadStacks(iStk)
                    .iArt.Add(CreateCircle(LayerNumber.PMT, Loc, "T", _
                          Circ, 0, "", True))
                End With

                ' Create assembly Artwork
                If ThisDoc.Draft.AsyLn > 0 And ThisDoc.Proc.Setting.LandsOnAssembly = 1 Then
                    ' The assembly circle uses the copper diameter, not a mask diameter.
                    Circ.D = OrgWidth
                    With LandPatrn.PadStacks(iStk)
                        .iArt.Add(CreateCircle(LayerNumber.ADT, Loc, "T", _
                          Circ, 0, "", True))
                    End With
                End If

            Case Else
                ' ***************************************************************
                ' Symbol is a rectangle.
                ' Round or square is considered as a rectangle with corner
                ' radition equal to half of length(square) or widthlength(circle)

                'Scale dimension to string for rel or square
                If sym = Shape.Sqr.sym Then
                    ' A square name carries one dimension. Other shapes carry length, separator,
                    ' width.
                    DimStrm = mm2c(OrgLength)
                    LandPatrn.PadStacks(iStk).Name = sym & DimStrm
                Else
                    DimStrm = mm2c(OrgLength) & Shape.Separator.sym & mm2c(OrgWidth)
                    If sym = Shape.RndRect.sym Then
                        ' Rounded Rectangle
                        LandPatrn.PadStacks(iStk).Name = Shape.Rect.sym & DimStrm
                        ' A rounded rectangle is named as a rectangle with its size, then the
                        ' rectangle symbol again and the corner radius.
                        LandPatrn.PadStacks(iStk).Name &= Shape.Rect.sym & _
                                                    mm2c(CornerRad)
                        LandPatrn.Warn.HasRndRect = True
                    Else
                        LandPatrn.PadStacks(iStk).Name = sym & DimStrm
                        If sym = Shape.DRect.sym Then _
                              LandPatrn.Warn.HasDRect = True
                    End If
                End If

                ' *************************************************************
                ' Create Bare Copper Artwork

                'Draw rounded rectange if radius > 0
                'else draw rectangle
                With PadRect.size
                    ' Length runs along X and width along Y for every rectangular layer of this
                    ' stack.
                    .W = OrgLength
                    .H = OrgWidth
                End With

                NameStr = GetNameFromSym(LandPatrn.PadStacks(iStk).Sym)
                With LandPatrn.PadStacks(iStk)
                    'Bare copper is a rectangle or rounded rectangle
                    Art = CreateRect(LayerNumber.Top, Loc, "T", _
                               PadRect, CrRad, "", True)
                    Art.Type = NameStr
                    .iArt.Add(Art)
                End With

                ' ******************************************************************
                ' Create ASsembly Artwork
                If ThisDoc.Draft.AsyLn > 0 And ThisDoc.Proc.Setting.LandsOnAssembly = 1 Then
                    With LandPatrn.PadStacks(iStk)
                        Art = CreateRect(LayerNumber.ADT, Loc, "T", _
                                  PadRect, CrRad, "", True)
                        Art.Type = NameStr
                        .iArt.Add(Art)
                    End With
                End If

                ' *****************************************************************
                ' Craete Solder Mask Artwork
                With PadRect.size
                    .W = SmkLength
                    .H = SmkHeight
                End With

                ' Initialise the corner radius for solder mask layer
                If IsNewMlsd Then
                    'Corner radius type is a circular arc but because
                    ' the solder mak width must be equal to the web, the radius is
                    'locked equal to half of the width. All rectangle are considered
                    'as square in this process
                    If (ThisDoc.Rule.GangMskShp = eGangMaskShp.Block) Then
                        ' A blocked gang mask with an adjusted web uses square corners. This is
                        ' what lets an oblong be renamed to a rectangle below.
                        SmkCrRad = 0
                    Else
                        SmkCrRad = CrRad
                    End If

                Else
                    SmkCrRad = CrRad
                End If

                'Increase corner radius by magnitude of solderMask Eg
                If SmkCrRad > 0 Then
                    'At solder mask layer corner radius += +X or +Y
                    'according to the largest magnitude of offsets
                    If (ThisDoc.Proc.Setting.SolderMaskX > ThisDoc.Proc.Setting.SolderMaskY) Then
                        ' The radius grows by the larger offset, and a negative offset shrinks it.
                        ' Example: radius 0.05 with offsets -0.08 and -0.1 gives -0.03, which the
                        ' next line clamps to 0.
                        SmkCrRad += ThisDoc.Proc.Setting.SolderMaskX
                    Else
                        SmkCrRad += ThisDoc.Proc.Setting.SolderMaskY
                    End If

                    If SmkCrRad < 0 Then SmkCrRad = 0
                End If

                ' Start from the padstack symbol to add it to Padstack name
                tmpTp = sym

                If tmpTp = Shape.Oblong.sym Then
                    ' An oblong stays oblong whenever its mask length exceeds half its height. A
                    ' blocked gang mask with an adjusted web turns it into a rectangle.
                    If SmkLength > SmkHeight / 2 Then
                        If IsNewMlsd = True And ThisDoc.Rule.GangMskShp = eGangMaskShp.Block Then
                            tmpTp = Shape.Rect.sym
                        Else
                            'Oblong shape remains
                            tmpTp = Shape.Oblong.sym
                        End If
                    ElseIf SmkCrRad = 0 Then
                        'Oblong solder mask ?
                        If SmkHeight = SmkLength Then
                            tmpTp = Shape.Sqr.sym
                        Else
                            tmpTp = Shape.Rect.sym
                        End If
                    Else
                        'Rounded rectangle
                        tmpTp = Shape.RndRect.sym
                        LandPatrn.Warn.HasRndRect = True
                    End If

                ElseIf tmpTp = Shape.DRect.sym Then
                    'Double rectangle
                    LandPatrn.Warn.HasDRect = True

                Else    ' Tobar, Tombstone, Square or rectangle

                    'Rounded rectangle, check for gang plated mask effect, if any
                    If CrRad > 0 Then LandPatrn.Warn.HasRndRect = True
                    ' The warning above follows the copper radius, while the mask shape chosen
                    ' here follows the mask radius.
                    If SmkCrRad = 0 Then
                        'Square or rectangle
                        If SmkHeight = SmkLength Then
                            tmpTp = Shape.Sqr.sym
                        Else
                            tmpTp = Shape.Rect.sym
                        End If
                    ElseIf SmkCrRad > (SmkHeight / 2) Then
                        ' A radius above half the height is capped there, so the ends become full
                        ' arcs and the shape is named oblong. Example: height 0.4 with radius 0.25
                        ' becomes radius 0.2.
                        SmkCrRad = SmkHeight / 2
                        tmpTp = Shape.Oblong.sym
                    Else
                        tmpTp = Shape.RndRect.sym
                    End If
                End If

                ' Create Solder Mask Padstack Name
                SmkNameStr = GetNameFromSym(tmpTp)
                ' A square mask carries one dimension in its name, otherwise length, separator,
                ' height, matching the copper format so the two can be compared.
                s = mm2c(SmkLength)
                If SmkLength <> SmkHeight Then s += Shape.Separator.sym & _
                           mm2c(SmkHeight)

                ' The shape symbol is added only when it differs from the copper symbol. The "m"
                ' part is skipped entirely when both shape and size text match.
                If Not (tmpTp = sym And s = DimStrm) Then
                    LandPatrn.PadStacks(iStk).Name += "m"
                    If tmpTp <> sym Then _
                        LandPatrn.PadStacks(iStk).Name += tmpTp
                    LandPatrn.PadStacks(iStk).Name += s
                End If

                ' Create Solder Mask Artwork
                Art = CreateRect(LayerNumber.SMT, _
                              Loc, "T", PadRect, SmkCrRad, "", True)
                ' Type is the solder mask's own shape name, which can differ from the copper's.
                Art.Type = SmkNameStr
                LandPatrn.PadStacks(iStk).iArt.Add(Art)
                ' ******* End Create Solder Mask Artwork

                ' ******************************************************************
                ' Create Paste Mask Artwork
                ' Initialise paste mask corner radius
                With PadRect.size
                    .W = PmkLength
                    .H = PmkHeight
                End With

                ' Initialise the corner radius for paste mask layer
                PmkCrRad = CrRad
                'Increase corner radius by magnitude of solderMask Eg
                If PmkCrRad > 0 Then
                    'At solder mask layer corner radius += +X or +Y
                    'according to the largest magnitude of offsets
                    If (ThisDoc.Proc.Setting.PasteMaskX > ThisDoc.Proc.Setting.PasteMaskY) Then
                        ' With paste method 1 both offsets are negative half reductions, so this
                        ' shrinks the radius by half the paste reduction. A result below zero is
                        ' clamped.
                        PmkCrRad += ThisDoc.Proc.Setting.PasteMaskX
                    Else
                        PmkCrRad += ThisDoc.Proc.Setting.PasteMaskY
                    End If

                    If PmkCrRad < 0 Then PmkCrRad = 0
                End If

                If sym = Shape.Oblong.sym Then
                    If PmkLength > PmkHeight / 2 Then
                        ' oblong
                        tmpTp = Shape.Oblong.sym
                    ElseIf PmkCrRad = 0 Then
                        If PmkHeight = PmkLength Then
                            tmpTp = Shape.Sqr.sym
                        Else
                            'rectal gle
                            tmpTp = Shape.Rect.sym
                        End If
                    Else
                        'rounded rectangle
                        tmpTp = Shape.RndRect.sym
                        LandPatrn.Warn.HasRndRect = True
                    End If
                ElseIf tmpTp = Shape.DRect.sym Then
                    LandPatrn.Warn.HasDRect = True
                Else
                    ' rectangle square, toabr, tombstone
                    If PmkCrRad = 0 Then
                        'rectangle or square
                        If PmkHeight = PmkLength Then
                            tmpTp = Shape.Sqr.sym
                        Else
                            tmpTp = Shape.Rect.sym
                        End If
                    ElseIf PmkCrRad > PmkHeight / 2 Then
                        ' The radius is capped at half the height, and the opening is then named
                        ' oblong.
                        PmkCrRad = PmkHeight / 2
                        tmpTp = Shape.Oblong.sym
                        'rounded rectangle
                    Else
                        tmpTp = Shape.RndRect.sym
                        LandPatrn.Warn.HasRndRect = True
                    End If
                End If

                ' Insert the PmkNameStr value to add it to Padstack name
                PmkNameStr = GetNameFromSym(tmpTp)
                s = mm2c(PmkLength)
                If PmkLength <> PmkHeight Then s += Shape.Separator.sym & mm2c(PmkHeight)

                ' Same rule as the solder mask: the shape symbol is added only when it differs,
                ' and the part is skipped when shape and size text match the copper.
                If Not (tmpTp = sym And s = DimStrm) Then
                    LandPatrn.PadStacks(iStk).Name &= "p"

                    'add tobr shape name code
                    If tmpTp <> sym Then _
                        LandPatrn.PadStacks(iStk).Name &= tmpTp
                    'add tobr dimensions
                    LandPatrn.PadStacks(iStk).Name &= s
                End If

                'Create the artwork
                With LandPatrn.PadStacks(iStk)
                    Art = CreateRect(LayerNumber.PMT, Loc, "T", _
                          PadRect, PmkCrRad, "", True)
                    Art.Type = PmkNameStr
                    .iArt.Add(Art)
                End With


        End Select

    End Sub

    ' ##########################################################
    Public Sub CreateSMTabstack(ByVal iPin As Integer, ByVal iStk As Integer, _
            ByVal x As Double, ByVal y As Double, ByVal CornerRad As Double, _
            ByVal Rot As Integer)
        ' ##########################################################
        Dim Vlt As Double
        Dim iArt As Structures.sArt
        Dim iTab As Integer
        Dim arti As Integer
        Dim SmkPadstackName, SmkNameStr As String
        Dim sym, PmkSym As String
        Dim PmkPadstackName, PmkNameStr As String
        Dim Pm As Double
        Dim Dx, Dy, Hg As Double
        Dim m, n, rws, rl, cn As Integer
        Dim PSLayer As LayerNumber

        Dim Loc As Structures.sLoc, PmAmt As Double, SzDx As Double
        Dim SzDy As Double, PmDy As Double, PmDx As Double
        Dim Gap As Double
        Dim SmkWidth As Double, SmkLength As Double
        Dim AsyWidth, AsyLength As Double
        Dim width As Double, length As Double
        Dim PadRect As Structures.sRect

        Dim adbg As Double

        'Create Padstack Artwork
        Vlt = 0.01

        ' y is the tab width and x the tab length.
        width = y
        length = x

        'Solder mask artwork layers
        SmkWidth = y + (2 * ThisDoc.Draft.SmaskT)
        SmkLength = x + (2 * ThisDoc.Draft.SmaskT)

        'Assembly Artwork
        AsyWidth = y - ThisDoc.Draft.AsyLn
        ' AsyLn is taken off the whole dimension once, not per side. Example: x 3.0 with AsyLn 0.1
        ' gives 2.9.
        AsyLength = x - ThisDoc.Draft.AsyLn

        'Set PowerPCB start location
        Loc.X = 0
        Loc.Y = 0

        ' *****************************************************
        'Create Bare Copper Artwork
        arti = -1
        ' An upper bound of -1 leaves the array with no elements.
        ReDim LandPatrn.Artworks(arti)

        LandPatrn.PadStacks(iStk).Rot = Rot

        PSLayer = LayerNumber.Top

        'Set symbol key name and string based on solder mask corner rad
        If CornerRad > 0 Then
            SmkPadstackName = Shape.RndRect.Name
            SmkNameStr = Shape.RndRect.sym
            ' Tab names put width first, unlike CreateSMPadstack, which puts length first.
            If width = length Then
                sym = mm2c(length)
            Else
                sym = mm2c(width) & Shape.Separator.sym & mm2c(length)
            End If
            If SmkNameStr = Shape.RndRect.sym Then
                'Rounded rectangle
                LandPatrn.Warn.HasRndRect = True
                LandPatrn.PadStacks(iStk).Name = Shape.Rect.sym & sym & _
                                            Shape.Rect.sym & mm2c(CornerRad)
            Else
                LandPatrn.PadStacks(iStk).Name = SmkNameStr & sym
            End If

        Else
            ' square or rectangle solder mask layer
            If width = length Then
                SmkPadstackName = Shape.Sqr.Name
                SmkNameStr = Shape.Sqr.sym
                sym = mm2c(length)
            Else
                SmkPadstackName = Shape.Rect.Name
                SmkNameStr = Shape.Rect.sym
                sym = mm2c(width) & Shape.Separator.sym & mm2c(length)
            End If
            LandPatrn.PadStacks(iStk).Name = SmkNameStr & sym

        End If

        With PadRect.size
            ' Here W is the width (y) and H the length (x).
            .W = width
            .H = length
        End With

        ' Ensure List(Of Path) is instantiated
        If (LandPatrn.PadStacks(iStk).iArt Is Nothing) Then
            LandPatrn.PadStacks(iStk).iArt = New List(Of Structures.sArt)
        End If

        ' Bare Copper
        iArt = CreateRect(PSLayer, Loc, "T", PadRect, CornerRad, "", True)
        iArt.Type = SmkPadstackName
        LandPatrn.PadStacks(iStk).iArt.Add(iArt)

        ' *****************************************************************
        'Create Solder Mask Artwork
        PSLayer = LayerNumber.SMT

        ' Solder mask opening padstack name. SAME AS BARE COPPER
        If CornerRad > 0 Then
            PmkPadstackName = Shape.RndRect.Name
            PmkNameStr = Shape.RndRect.sym
            If SmkWidth = SmkLength Then
                PmkSym = mm2c(SmkLength)
            Else
                PmkSym = mm2c(SmkWidth) & Shape.Separator.sym & mm2c(SmkLength)
            End If
        Else
            If SmkWidth = SmkLength Then
                PmkPadstackName = Shape.Sqr.Name
                PmkNameStr = Shape.Sqr.sym
                PmkSym = mm2c(SmkLength)
            Else
                PmkPadstackName = Shape.Rect.Name
                PmkNameStr = Shape.Rect.sym
                PmkSym = mm2c(SmkWidth) & Shape.Separator.sym & mm2c(SmkLength)
            End If
        End If

        ' With SmaskT 0 the mask size text equals the copper's, and no "m" part is added.
        If Not (PmkNameStr = SmkNameStr And PmkSym = sym) Then
            LandPatrn.PadStacks(iStk).Name &= "m"
            If PmkNameStr <> SmkNameStr Then _
                LandPatrn.PadStacks(iStk).Name &= PmkNameStr
            LandPatrn.PadStacks(iStk).Name &= PmkSym
        End If

        With PadRect.size
            .W = SmkWidth
            .H = SmkLength
        End With

        ' The solder mask reuses the copper corner radius without adding SmaskT.
        iArt = CreateRect(PSLayer, Loc, "T", PadRect, CornerRad, "", True)
        iArt.Type = PmkPadstackName
        LandPatrn.PadStacks(iStk).iArt.Add(iArt)

        ' Tab stacks or tab finger does not have assembly artwork layer
        'Assembly artwork size
        PSLayer = LayerNumber.ADT

        If ThisDoc.Proc.Setting.LandsOnAssembly > 0 And _
                ThisDoc.Draft.AsyLn > 0 And Not CalcType = CompType.TOtl Then

            'Locate assembly rectangle borders to component borders.
            If AsyWidth = AsyLength Then
                SmkPadstackName = Shape.Sqr.Name
            Else
                SmkPadstackName = Shape.Rect.Name
            End If


            If CalcType = CompType.TOtl Then
                Loc.X = LandPatrn.Dimens.C2
            Else
                Loc.X = 0
            End If
            Loc.Y = 0

            If Rot = 0 Then
                ' Create assembly padsatck artwork based on rotation,width
                ' Cente of artwork is the centre of ring
                ' length = tab laength,width=tabwidth,rot=padstack orientation
                ' in degrees
                With PadRect.size
                    .W = AsyWidth
                    .H = AsyLength
                End With
            Else
                With PadRect.size
                    .H = AsyWidth
                    .W = AsyLength
                End With
            End If
        End If

        ' ******************************************************************
        'Create Paste Mask Artwork
        PSLayer = LayerNumber.PMT

        'Set paste mask opening area
        PmAmt = Quadratic(width, length, ThisDoc.Draft.PmaskT)
        'Compute length and width adjustment
        SzDx = Rounding.Round5(width - PmAmt)
        SzDy = Rounding.Round5(length - PmAmt)


        'Compute solder paste array size
        'Compute pad gap
        If SzDx > SzDy Then
            ' Both sides lose the same PmAmt, so Pm is the reduction after rounding. Below 0.15 a
            ' single opening is kept.
            Pm = width - (SzDx)
        Else
            Pm = length - (SzDy)
        End If

        'Compute number of paste segments
        If Pm < 0.15 Then
            n = 1
        Else
            Hg = 4
            Gap = 2.25

            ' Up to 4 in a dimension gives one segment. Above that, the count is (dimension - 0.5)
            ' / 2.25 rounded down. Example: width 5 gives 2 columns and length 7 gives 2 rows, so
            ' n = 4. If both dimensions are 4 or less, n stays 1 and the single opening is used.
            If width <= Hg Then
                rl = 1
            Else
                rl = Rounding.RoundDown(((width - 0.5) / Gap), 1)
            End If

            If length <= Hg Then
                rws = 1
            Else
                rws = Rounding.RoundDown(((length - 0.5) / Gap), 1)
            End If

            n = rl * rws
        End If

        If n > 1 Then
            ' Create paste mask on two separate lines for each dimeanion
            ' RL maximum pads in x direction
            ' RWS maximum pads in y dirction
            'Compute the distance between two adjustor artwork
            adbg = ((width - SzDx) / (rl + 1))
            Dx = Rounding.RoundOff(adbg, 0.02)

            '  and Dy is the dimension in y direction of the pads
            adbg = (length - SzDy) / (rws + 1)
            Dy = Rounding.RoundOff(adbg, 0.02)

            'Dx becomes the pad width
            SzDx = Rounding.RoundOff(SzDx / rl, 0.02)
            'and Dy becomes the pad length
            SzDy = Rounding.RoundOff(SzDy / rws, 0.02)

            'Compute x and y displacement between the pads
            PmDx = SzDx + Dx
            PmDy = SzDy + Dy

            'Compute paste mask artwork length and width
            'lenth is the same value as width rotated 90 degrees
            If SzDx = SzDy Then
                PmkPadstackName = Shape.Sqr.Name
                PmkNameStr = Shape.Sqr.sym
                PmkSym = mm2c(SzDy)
            Else
                PmkPadstackName = Shape.Rect.Name
                PmkNameStr = Shape.Rect.sym
                PmkSym = mm2c(SzDx) & Shape.Separator.sym & mm2c(SzDy)
            End If
            ' Array names always get "p", the segment count, then the segment shape and size, with
            ' no comparison to the copper name.
            LandPatrn.PadStacks(iStk).Name &= "p" & n.ToString
            LandPatrn.PadStacks(iStk).Name &= PmkNameStr & PmkSym

            'Paste mask segment size
            With PadRect.size
                .W = SzDx
                .H = SzDy
            End With

            'create paste mask templete
            n = 0
            If Rot = 0 Then
                'Rotation is zero degrees. Width is x and length is y
                'Set paste mask global size
                With PadRect.size
                    .W = SzDx
                    .H = SzDy
                End With

                'Locate paste mask segments relatove to the component id
                'Set location to left of width dimension
                ' advatnage of centering
                adbg = SzDx * (rl - 1) / 2 + Dx * (rl - 1) / 2
                ' Starts half the spread of the array left of the origin so the array is centred.
                ' Example: 2 columns of 2.25 with gap 0.17 start near -1.21.
                Loc.X = -Rounding.Round5(adbg)
                'Set location to the bottom of length dimension
                'advantage of centering
                adbg = SzDy * (rws - 1) / 2 + Dy * (rws - 1) / 2
                Loc.Y = -Rounding.Round5(adbg)

                ' Rows are the outer loop and columns the inner. Each segment is appended at the
                ' next TabStackArt index and tagged with iPin so it stays tied to its tab.
                For m = 1 To rws
                    For cn = 1 To rl
                        'This is for complete landpatrns
                        'Create tab/tab finge, paste mask artwork
                        iTab = GetTabStackArtSize()
                        ReDim Preserve LandPatrn.TabStackArt(iTab)
                        'Set artwork outline
                        LandPatrn.TabStackArt(iTab) = CreateRect(PSLayer, Loc, "T", _
                                  PadRect, 0.01, "", True)
                        LandPatrn.TabStackArt(iTab).iPin = iPin

                        'Next tab finger outline to the right
                        'Increases dx to the right
                        Loc.X = Rounding.Round5(Loc.X + (PmDx))
                        'increment tab segment number
                        n = n + 1
                    Next
                    'Next tab finger outline
                    'Reset Loc.X to left and move loc.Y upwards

                    'Reset Loc.X
                    adbg = SzDx * (rl - 1) / 2 + Dx * (rl - 1) / 2
                    Loc.X = -Rounding.Round5(adbg)
                    'increment y direction by dy
                    Loc.Y = Rounding.Round5(Loc.Y + PmDy)
                Next

                'Set location of paste mask artwork
                LandPatrn.TabStackArt(iTab).Line.Startpoint.X = Dx
                LandPatrn.TabStackArt(iTab).Line.Startpoint.Y = Dy
            Else
                'Rotation is 90 degrees. Width in x is now lenght y
                'sET PASTE MASK GLOBAL SIZE
                With PadRect.size
                    ' Any nonzero Rot is handled as a quarter turn. Width and height swap, columns
                    ' step along Y by PmDx, and rows step along X by PmDy.
                    .H = SzDx
                    .W = SzDy
                End With

                'Locate paste mask segments relative to the component id
                'Set location to left of width dimension
                adbg = SzDx * (rl - 1) / 2 + Dx * (rl - 1) / 2
                Loc.Y = -Rounding.Round5(adbg)
                'Set location to the bottom of length dimension
                adbg = SzDy * (rws - 1) / 2 + Dy * (rws - 1) / 2
                Loc.X = -Rounding.Round5(adbg)

                For m = 1 To rl
                    For cn = 1 To rws
                        'Create tab/tabfinger paste mask artwork
                        iTab = GetTabStackArtSize()
                        ReDim Preserve LandPatrn.TabStackArt(iTab)
                        'Set tab or tab finger outline
                        LandPatrn.TabStackArt(iTab) = CreateRect(PSLayer, Loc, "T", _
                                  PadRect, 0.01, "", True)
                        LandPatrn.TabStackArt(iTab).iPin = iPin

                        'Next tab finger outline to the right
                        'Increases dx to the right
                        Loc.X = Rounding.Round5(Loc.X + PmDy)
                        'increment tab segment number
                        n = n + 1
                    Next
                    'Next tab finger outline
                    'Reset Loc.X to left and move loc.Y upwards

                    'Reset Loc.X
                    adbg = SzDy * (rws - 1) / 2 + Dy * (rws - 1) / 2
                    Loc.X = -Rounding.Round5(adbg)
                    'increment y direction by dx
                    Loc.Y = Rounding.Round5(Loc.Y + PmDx)
                Next

                'Set location of paste mask artwork
                LandPatrn.TabStackArt(iTab).Line.Startpoint.Y = Dx
                LandPatrn.TabStackArt(iTab).Line.Startpoint.X = Dy
            End If

        Else
            ' n= 1
            'Single paste mask artwork

            If CornerRad > 0 Then
                PmkPadstackName = Shape.RndRect.Name
                PmkNameStr = Shape.RndRect.sym
                If SzDx = SzDy Then
                    PmkSym = mm2c(SzDy)
                Else
                    PmkSym = mm2c(SzDx) & Shape.Separator.sym & mm2c(SzDy)
                End If
            Else
                If SzDx = SzDy Then
                    PmkPadstackName = Shape.Sqr.Name
                    PmkNameStr = Shape.Sqr.sym
                    PmkSym = mm2c(SzDy)
                Else
                    PmkPadstackName = Shape.Rect.Name
                    PmkNameStr = Shape.Rect.sym
                    PmkSym = mm2c(SzDx) & Shape.Separator.sym & mm2c(SzDy)
                End If
            End If

            If Not (PmkNameStr = SmkNameStr And PmkSym = sym) Then
                LandPatrn.PadStacks(iStk).Name &= "p"
                If PmkNameStr <> SmkNameStr Then _
                    LandPatrn.PadStacks(iStk).Name &= PmkNameStr
                LandPatrn.PadStacks(iStk).Name &= PmkSym
            End If

            'Set paste mask global size
            With PadRect.size
                .W = SzDx
                .H = SzDy
            End With

            ' The single opening uses the copper corner radius and goes into the stack's own list,
            ' unlike array segments.
            iArt = CreateRect(PSLayer, Loc, "T", PadRect, CornerRad, "", True)
            iArt.Type = PmkPadstackName
            LandPatrn.PadStacks(iStk).iArt.Add(iArt)
        End If

    End Sub

End Module
