Option Explicit On

Imports LPCore
Imports LPCore.Data
Imports LPCore.LayerNumber
Imports LP_Misc

Partial Module ModuleQuadCalc


#Region "Add Pour ***************************************************************"

#Region "Add Post Assembly Dot"
    ''' <summary>
    ''' Draws a round silkscreen dot beside pin 1. Corner pins get their own placement; other pins
    ''' get a dot in line with the pin, beyond its outer pad end.
    ''' </summary>
    Private Sub AddPostAssyDot()
        ' This draws a circular Post Assy Dot that is
        ' attached to the QFN pad (spoke).

        Dim Circles As Structures.sCirc
        Dim DotRad As Double

        ' Inch and mil units give a radius of 0.127, and any other unit gives 0.125. That makes the
        ' diameter 0.254 or 0.25.
        If Globals.ThisDoc.Unit >= iUnit.Inches Then
            DotRad = 0.127
        Else
            DotRad = 0.125
        End If
        ' The diameter must be set here, because DotLength below adds it to the silk-to-pad rule.
        Circles.D = 2 * DotRad

        ' Corner of the dot (start point)
        Dim Pnt1 As Structures.sLoc
        Dim SpokeWidth As Double
        Dim DotOffset As Double
        Dim DotLength As Double

        Dim HalfX1y As Double
        Dim HalfY1x As Double

        Dim Spoke As Double
        Dim Pin1Loc As Integer
        Dim Bpin1, Bpin2, Apin1, Apin2 As Integer
        Dim Cpin1, Cpin2 As Integer
        Dim Dpin1, Dpin2 As Integer

        Dim SqrSize As Double
        Dim Pin1X As Double
        Dim Pin1Y As Double

        Dim idx As Integer

        HalfY1x = LandPatrn.Dimens.R1 / 2
        HalfY1x = RoundOff(HalfY1x, ThisDoc.Draft.SilkRnd / 2)
        HalfX1y = LandPatrn.Dimens.R2 / 2
        HalfX1y = RoundOff(HalfX1y, ThisDoc.Draft.SilkRnd / 2)

        Pin1Loc = CInt(ThisDoc.Comp.Pins.SigPos / 2)
        Bpin1 = 1
        Bpin2 = ThisDoc.Comp.Pins.B
        Apin1 = Bpin2 + 1
        Apin2 = ThisDoc.Comp.Pins.B + ThisDoc.Comp.Pins.A
        Cpin1 = Apin2 + 1
        Cpin2 = 2 * ThisDoc.Comp.Pins.B + ThisDoc.Comp.Pins.A
        Dpin1 = Cpin2 + 1
        Dpin2 = ThisDoc.Comp.Pins.SigPos

        HalfY1x = LandPatrn.Dimens.R1 / 2
        HalfY1x = RoundOff(HalfY1x, ThisDoc.Draft.SilkRnd / 2)
        HalfX1y = LandPatrn.Dimens.R2 / 2
        HalfX1y = RoundOff(HalfX1y, ThisDoc.Draft.SilkRnd / 2)

        ' This is the distance from the pad or body edge to the dot. For example, Silk2Pad 0.2
        ' plus D 0.254 gives 0.454.
        DotLength = ThisDoc.Rule.Silk2Pad + Circles.D

        ' Based on the Pin1Loc, rotate the dot 90
        ' from the Upper Left (UL) or ThisDoc.Pin1 location.
        If ThisDoc.Comp.Pins.Pin1Loc = Bpin1 Then
            ' UL dot is in the general lower right of Pin1
            Pin1Y = ThisDoc.Comp.Pins.Pin(Bpin1).Loc.Y + LandPatrn.Dimens.halfX1 + DotLength
            ' The first B-side corner places the dot past the pad end along the pin row. For
            ' example, pin Y 2.0, halfX1 0.4 and DotLength 0.454 give 2.854 before rounding.
            Pnt1.Y = RoundUp(Pin1Y, ThisDoc.Proc.Setting.XYrnd)
            ' Mathmatically find intersection of Diagonal with silkscreen rectangle
            Spoke = -ThisDoc.Comp.Dimens.A.nom / 2 - DotLength
            ' Spoke is X beyond the body outline, and DotOffset is X from the pad's outer edge.
            ' The smaller, further-left value wins. For example, A.nom 5 gives Spoke -2.954; pin X
            ' -2.8, halfY1 0.4 and D 0.254 give DotOffset -2.946, so X ends up at -2.954.
            DotOffset = ThisDoc.Comp.Pins.Pin(Bpin1).Loc.X - LandPatrn.Dimens.halfY1 + Circles.D
            ' Change the X-offset to the comp outline X, if the y-offset is smaller.
            If Spoke < DotOffset Then
                Pnt1.X = RoundDown(Spoke, ThisDoc.Proc.Setting.XYrnd)
            Else
                Pnt1.X = RoundUp(DotOffset, ThisDoc.Proc.Setting.XYrnd)
            End If
        ElseIf ThisDoc.Comp.Pins.Pin1Loc = Bpin2 Then
            ' UL dot is in the general lower right of Pin1
            Pin1Y = LandPatrn.Pins(1).Loc.Y - LandPatrn.Dimens.halfX1 - DotLength
            Pnt1.Y = RoundDown(Pin1Y, ThisDoc.Proc.Setting.XYrnd)
            ' Mathmatically find intersection of Diagonal with silkscreen rectangle
            Spoke = -ThisDoc.Comp.Dimens.A.nom / 2 - DotLength
            DotOffset = ThisDoc.Comp.Pins.Pin(Bpin2).Loc.X - LandPatrn.Dimens.halfY1 + Circles.D
            ' Change the X-offset to the comp outline X, if the y-offset is smaller.
            If Spoke < DotOffset Then
                Pnt1.X = RoundDown(Spoke, ThisDoc.Proc.Setting.XYrnd)
            Else
                Pnt1.X = RoundUp(DotOffset, ThisDoc.Proc.Setting.XYrnd)
            End If
        ElseIf ThisDoc.Comp.Pins.Pin1Loc = Apin1 Then
            ' UL dot is in the general upper right of Pin1

            Pin1X = ThisDoc.Comp.Pins.Pin(Apin1).Loc.X - LandPatrn.Dimens.halfX1 - DotLength
            ' On the A side the roles of X and Y swap. X goes past the pad end, and Y is picked
            ' between the B body outline and the pad edge.
            Pnt1.X = RoundDown(Pin1X, ThisDoc.Proc.Setting.XYrnd)
            ' Mathmatically find intersection of Diagonal with silkscreen rectangle
            Spoke = -ThisDoc.Comp.Dimens.B.nom / 2 - DotLength
            ' Of the two values, the lower one wins, placing the dot below the A pads.
            DotOffset = ThisDoc.Comp.Pins.Pin(Apin1).Loc.Y - LandPatrn.Dimens.halfY1 + Circles.D
            ' Change the Y-offset to the comp outline Y, if the X-offset is smaller.
            If Spoke < DotOffset Then
                Pnt1.Y = RoundDown(Spoke, ThisDoc.Proc.Setting.XYrnd)
            Else
                Pnt1.Y = RoundUp(DotOffset, ThisDoc.Proc.Setting.XYrnd)
            End If
        ElseIf ThisDoc.Comp.Pins.Pin1Loc = Apin2 Then
            ' UL dot is in the general upper right of Pin1
            Pin1X = ThisDoc.Comp.Pins.Pin(Apin2).Loc.X + LandPatrn.Dimens.halfX1 + DotLength
            Pnt1.X = RoundDown(Pin1X, ThisDoc.Proc.Setting.XYrnd)
            ' Mathmatically find intersection of Diagonal with silkscreen rectangle
            Spoke = -ThisDoc.Comp.Dimens.B.nom / 2 - DotLength
            DotOffset = ThisDoc.Comp.Pins.Pin(Apin2).Loc.Y - LandPatrn.Dimens.halfY1 + Circles.D
            ' Change the Y-offset to the comp outline Y, if the X-offset is smaller.
            If Spoke < DotOffset Then
                Pnt1.Y = RoundDown(Spoke, ThisDoc.Proc.Setting.XYrnd)
            Else
                Pnt1.Y = RoundUp(DotOffset, ThisDoc.Proc.Setting.XYrnd)
            End If
        ElseIf ThisDoc.Comp.Pins.Pin1Loc = Cpin1 Then
            ' UL dot is in the general upper left of Pin1
            Pin1Y = ThisDoc.Comp.Pins.Pin(Cpin1).Loc.Y - LandPatrn.Dimens.halfX1 - DotLength
            Pnt1.Y = RoundDown(Pin1Y, ThisDoc.Proc.Setting.XYrnd)
            ' Mathmatically find intersection of Diagonal with silkscreen rectangle
            Spoke = ThisDoc.Comp.Dimens.A.nom / 2 + DotLength
            DotOffset = ThisDoc.Comp.Pins.Pin(Cpin1).Loc.X + LandPatrn.Dimens.halfY1 - Circles.D
            ' Change the X-offset to the comp outline X, if the y-offset is smaller.
            If Spoke > DotOffset Then
                Pnt1.X = RoundDown(Spoke, ThisDoc.Proc.Setting.XYrnd)
            Else
                Pnt1.X = RoundUp(DotOffset, ThisDoc.Proc.Setting.XYrnd)
            End If
        ElseIf ThisDoc.Comp.Pins.Pin1Loc = Cpin2 Then
            ' UL dot is in the general upper left of Pin1
            Pin1Y = ThisDoc.Comp.Pins.Pin(Cpin2).Loc.Y + LandPatrn.Dimens.halfX1 + DotLength
            Pnt1.Y = RoundUp(Pin1Y, ThisDoc.Proc.Setting.XYrnd)
            ' Mathmatically find intersection of Diagonal with silkscreen rectangle
            Spoke = ThisDoc.Comp.Dimens.A.nom / 2 + DotLength
            DotOffset = ThisDoc.Comp.Pins.Pin(Cpin2).Loc.X + LandPatrn.Dimens.halfY1 - Circles.D
            ' Change the X-offset to the comp outline X, if the y-offset is smaller.
            If Spoke > DotOffset Then
                ' On the positive side, the greater of the two values is the one further out.
                Pnt1.X = RoundDown(Spoke, ThisDoc.Proc.Setting.XYrnd)
            Else
                Pnt1.X = RoundUp(DotOffset, ThisDoc.Proc.Setting.XYrnd)
            End If
        ElseIf ThisDoc.Comp.Pins.Pin1Loc = Dpin1 Then
            ' UL dot is in the general lower left of Pin1
            Pin1X = ThisDoc.Comp.Pins.Pin(Dpin1).Loc.X + LandPatrn.Dimens.halfX1 + DotLength
            Pnt1.X = RoundDown(Pin1X, ThisDoc.Proc.Setting.XYrnd)
            ' Mathmatically find intersection of Diagonal with silkscreen rectangle
            Spoke = ThisDoc.Comp.Dimens.B.nom / 2 + DotLength
            DotOffset = ThisDoc.Comp.Pins.Pin(Dpin1).Loc.Y + LandPatrn.Dimens.halfY1 - Circles.D
            ' Change the Y-offset to the comp outline Y, if the X-offset is smaller.
            If Spoke > DotOffset Then
                ' The greater Y wins, so the dot stays above both the body outline and the pad
                ' edge.
                Pnt1.Y = RoundDown(Spoke, ThisDoc.Proc.Setting.XYrnd)
            Else
                Pnt1.Y = RoundUp(DotOffset, ThisDoc.Proc.Setting.XYrnd)
            End If
        ElseIf ThisDoc.Comp.Pins.Pin1Loc = Dpin2 Then
            ' UL dot is in the general lower left of Pin1
            Pin1X = ThisDoc.Comp.Pins.Pin(Dpin2).Loc.X - LandPatrn.Dimens.halfX1 - DotLength
            Pnt1.X = RoundDown(Pin1X, ThisDoc.Proc.Setting.XYrnd)
            ' Mathmatically find intersection of Diagonal with silkscreen rectangle
            Spoke = ThisDoc.Comp.Dimens.B.nom / 2 + DotLength
            DotOffset = ThisDoc.Comp.Pins.Pin(Dpin2).Loc.Y + LandPatrn.Dimens.halfY1 - Circles.D
            ' Change the Y-offset to the comp outline Y, if the X-offset is smaller.
            If Spoke > DotOffset Then
                Pnt1.Y = RoundDown(Spoke, ThisDoc.Proc.Setting.XYrnd)
            Else
                Pnt1.Y = RoundUp(DotOffset, ThisDoc.Proc.Setting.XYrnd)
            End If
        ElseIf ThisDoc.Comp.Pins.Pin1Loc > Bpin1 And ThisDoc.Comp.Pins.Pin1Loc < Bpin2 Then
            ' Non-corner pins on side B match only here, because the bounds are strict and the
            ' corners were tested first. The dot sits halfY1 plus DotLength outside the pin
            ' centre.
            Pin1X = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.Pin1Loc).Loc.X - LandPatrn.Dimens.halfY1 - DotLength
            Pnt1.X = RoundDown(Pin1X, ThisDoc.Proc.Setting.XYrnd)
            ' Y is copied unrounded from the pin, so the dot stays centred on pin 1's row.
            Pnt1.Y = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.Pin1Loc).Loc.Y
        ElseIf ThisDoc.Comp.Pins.Pin1Loc > Apin1 And ThisDoc.Comp.Pins.Pin1Loc < Apin2 Then
            Pin1Y = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.Pin1Loc).Loc.Y - LandPatrn.Dimens.halfY1 - DotLength
            Pnt1.Y = RoundDown(Pin1Y, ThisDoc.Proc.Setting.XYrnd)
            Pnt1.X = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.Pin1Loc).Loc.X
        ElseIf ThisDoc.Comp.Pins.Pin1Loc > Cpin1 And ThisDoc.Comp.Pins.Pin1Loc < Cpin2 Then
            Pin1X = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.Pin1Loc).Loc.X + LandPatrn.Dimens.halfY1 + DotLength
            Pnt1.X = RoundDown(Pin1X, ThisDoc.Proc.Setting.XYrnd)
            Pnt1.Y = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.Pin1Loc).Loc.Y
        Else
            ' This branch catches side D pins between its corners, plus any Pin1Loc that no test
            ' above matched.
            Pin1Y = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.Pin1Loc).Loc.Y + LandPatrn.Dimens.halfY1 + DotLength
            Pnt1.Y = RoundDown(Pin1Y, ThisDoc.Proc.Setting.XYrnd)
            Pnt1.X = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.Pin1Loc).Loc.X
        End If

        Circles.D = 2 * DotRad

        ' ReDim Preserve keeps the artwork already created and makes idx a valid slot for the new
        ' dot.
        idx = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(idx)

        LandPatrn.Artworks(idx) = CreateCircle(LayerNumber.SST, Pnt1, "T", Circles, Circles.D, "", False)

    End Sub
#End Region

#Region "Add QFN Assembly Dot"
    ''' <summary>
    ''' Draws the pin 1 dot outside the QFN perimeter. Each side is handled as a whole, with no
    ''' corner cases, and the dot is kept in line with pin 1.
    ''' </summary>
    Private Sub AddQFNAssyDot()
        ' This draws a circular Post Assy Dot that is
        ' attached to the QFN perimeter.

        Dim Circles As Structures.sCirc
        Dim DotRad As Double

        If Globals.ThisDoc.Unit >= iUnit.Inches Then
            DotRad = 0.127
        Else
            DotRad = 0.125
        End If
        Circles.D = 2 * DotRad

        ' Corner of the dot (start point)
        Dim Pnt1 As Structures.sLoc
        Dim SpokeWidth As Double
        Dim DotOffset As Double
        Dim DotLength As Double

        Dim HalfX1y As Double
        Dim HalfY1x As Double

        Dim Spoke As Double
        Dim Pin1Loc As Integer
        Dim Bpin1, Bpin2, Apin1, Apin2 As Integer
        Dim Cpin1, Cpin2 As Integer
        Dim Dpin1, Dpin2 As Integer

        Dim SqrSize As Double
        Dim Pin1X As Double
        Dim Pin1Y As Double

        Dim idx As Integer

        HalfY1x = LandPatrn.Dimens.R1 / 2
        HalfY1x = RoundOff(HalfY1x, ThisDoc.Draft.SilkRnd / 2)
        HalfX1y = LandPatrn.Dimens.R2 / 2
        HalfX1y = RoundOff(HalfX1y, ThisDoc.Draft.SilkRnd / 2)

        Pin1Loc = CInt(ThisDoc.Comp.Pins.SigPos / 2)
        Bpin1 = 1
        Bpin2 = ThisDoc.Comp.Pins.B
        Apin1 = Bpin2 + 1
        Apin2 = ThisDoc.Comp.Pins.B + ThisDoc.Comp.Pins.A
        Cpin1 = Apin2 + 1
        Cpin2 = 2 * ThisDoc.Comp.Pins.B + ThisDoc.Comp.Pins.A
        Dpin1 = Cpin2 + 1
        Dpin2 = ThisDoc.Comp.Pins.SigPos

        HalfY1x = LandPatrn.Dimens.R1 / 2
        HalfY1x = RoundOff(HalfY1x, ThisDoc.Draft.SilkRnd / 2)
        HalfX1y = LandPatrn.Dimens.R2 / 2
        HalfX1y = RoundOff(HalfX1y, ThisDoc.Draft.SilkRnd / 2)

        ' This adds half the silk line width, so the clearance counts from the stroke edge. For
        ' example, 0.2 + 0.15/2 + 0.25 gives 0.525.
        DotLength = ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn / 2 + Circles.D

        ' Based on the Pin1Loc, rotate the dot 90
        ' from the Upper Left (UL) or ThisDoc.Pin1 location.
        If ThisDoc.Comp.Pins.Pin1Loc > 0 And ThisDoc.Comp.Pins.Pin1Loc < Apin1 Then
            ' UL dot is in the general lower right of Pin1
            Spoke = -ThisDoc.Comp.Dimens.A.nom / 2 - DotLength
            ' Both candidates are pushed out by DotLength, one from the body outline and one from
            ' the pad's outer end. The more negative X wins. For example, Spoke -2.5 - 0.525 =
            ' -3.025 and pin X -2.8 - 0.4 - 0.525 = -3.725, so X becomes -3.725.
            DotOffset = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.Pin1Loc).Loc.X - LandPatrn.Dimens.halfY1 - DotLength
            ' Change the X-offset to the comp outline X, if the y-offset is smaller.
            If Spoke < DotOffset Then
                Pnt1.X = RoundDown(Spoke, ThisDoc.Proc.Setting.XYrnd)
            Else
                Pnt1.X = RoundUp(DotOffset, ThisDoc.Proc.Setting.XYrnd)
            End If
            ' Side B here includes both of its corner pins, because the range runs from 1 through
            ' Bpin2.
            Pnt1.Y = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.Pin1Loc).Loc.Y
        ElseIf ThisDoc.Comp.Pins.Pin1Loc > Bpin2 And ThisDoc.Comp.Pins.Pin1Loc < Cpin1 Then
            ' UL dot is in the general lower right of Pin1
            Spoke = -ThisDoc.Comp.Dimens.B.nom / 2 - DotLength
            ' Side A spans Apin1 through Apin2. The dot goes below, taking the lower of the
            ' outline and pad values.
            DotOffset = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.Pin1Loc).Loc.Y - LandPatrn.Dimens.halfY1 - DotLength
            ' Change the X-offset to the comp outline X, if the y-offset is smaller.
            If Spoke < DotOffset Then
                Pnt1.Y = RoundDown(Spoke, ThisDoc.Proc.Setting.XYrnd)
            Else
                Pnt1.Y = RoundUp(DotOffset, ThisDoc.Proc.Setting.XYrnd)
            End If
            Pnt1.X = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.Pin1Loc).Loc.X
        ElseIf ThisDoc.Comp.Pins.Pin1Loc > Apin2 And ThisDoc.Comp.Pins.Pin1Loc < Dpin1 Then
            ' UL dot is in the general upper left of Pin1
            Spoke = ThisDoc.Comp.Dimens.A.nom / 2 + DotLength
            ' Side C spans Cpin1 through Cpin2. The greater X is the one further right.
            DotOffset = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.Pin1Loc).Loc.X + LandPatrn.Dimens.halfY1 + DotLength
            ' Change the X-offset to the comp outline X, if the y-offset is smaller.
            If Spoke > DotOffset Then
                Pnt1.X = RoundDown(Spoke, ThisDoc.Proc.Setting.XYrnd)
            Else
                Pnt1.X = RoundUp(DotOffset, ThisDoc.Proc.Setting.XYrnd)
            End If
            Pnt1.Y = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.Pin1Loc).Loc.Y
        Else
            ' UL dot is in the general lower left of Pin1
            Spoke = ThisDoc.Comp.Dimens.B.nom / 2 + DotLength
            ' This branch catches side D and any pin number outside the ranges above. The greater
            ' Y places the dot above.
            DotOffset = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.Pin1Loc).Loc.Y + LandPatrn.Dimens.halfY1 + DotLength
            ' Change the X-offset to the comp outline X, if the y-offset is smaller.
            If Spoke > DotOffset Then
                Pnt1.Y = RoundDown(Spoke, ThisDoc.Proc.Setting.XYrnd)
            Else
                Pnt1.Y = RoundUp(DotOffset, ThisDoc.Proc.Setting.XYrnd)
            End If
            Pnt1.X = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.Pin1Loc).Loc.X
        End If

        Circles.D = 2 * DotRad

        idx = GetArtworkSize()
        ' The array must grow before the assignment below, or idx would be out of range.
        ReDim Preserve LandPatrn.Artworks(idx)

        LandPatrn.Artworks(idx) = CreateCircle(LayerNumber.SST, Pnt1, "T", Circles, Circles.D, "", False)

    End Sub

#End Region


#End Region

End Module
