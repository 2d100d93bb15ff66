Option Strict Off
Option Explicit On
Imports LP_Misc.Rounding
Imports LPCore.Data.Structures
Partial Module ModuleHdrCalc

    ''' <summary>
    ''' SMD connector (SMC): the header's pin grid with the dual (gull-wing) calculator's lands.
    ''' CalcS, CalculateTol and DualCalc.CalcBasic give C and Y from L, T and the environment's toe
    ''' and heel goals, as CalculateDual does, and X = CalculateXref(W) as its UpdatePins does.
    ''' OrderHdrPins and AssignHdrPinNo place the pins on the position pitch, two rows C apart (one
    ''' row on its line, each land centred on its lead's foot). Pads are built as UpdatePins builds
    ''' them, the courtyard takes the environment's excess, and UpdateHdrArt draws silkscreen and
    ''' assembly from A and B in its SMT (vertical mount) branch. The name follows the header's.
    ''' </summary>
    Public Sub CalcSMTConnector()
        Dim Dimens As sCompDimens
        Dim dc As New DualCalc
        Dim RowPitch As Double = ThisDoc.Comp.Dimens.PitchRow
        Dim Syms As New List(Of String)
        Dim i As Integer

        LandPatrn = New sLandPat
        ClearWarnings()
        OriginAdj.X = 0
        OriginAdj.Y = 0
        ThisDoc.Comp.Pins.OsPin = 0
        ThisDoc.Comp.LandPrefix = ThisDoc.Calctype
        ' The header's art draws its SMT body, A by B ("calculate SMD silkscreen"), for this mount.
        ThisDoc.Comp.Misc.MountStyle = MountStyle.Vert
        ThisDoc.Comp.Dimens.A.nom = CalcNom(ThisDoc.Comp.Dimens.A.min, ThisDoc.Comp.Dimens.A.max)
        ThisDoc.Comp.Dimens.B.nom = CalcNom(ThisDoc.Comp.Dimens.B.min, ThisDoc.Comp.Dimens.B.max)
        ThisDoc.Comp.Dimens.W1.nom = CalcNom(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Comp.Dimens.W1.max)
        ThisDoc.Comp.Dimens.A.half = CalcHalf(ThisDoc.Comp.Dimens.A.nom)
        ThisDoc.Comp.Dimens.B.half = CalcHalf(ThisDoc.Comp.Dimens.B.nom)

        ' Lands by the dual's steps 1 to 4 (ModuleDualCalc.CalcSO.vb): Z = Lmin + 2 toe + T(L range),
        ' G = Smax - 2 heel - T(S range), then Y and C on the grid.
        Dimens = CalcS(ThisDoc.Comp.Dimens.L1, ThisDoc.Comp.Dimens.T1)
        ThisDoc.Comp.Dimens.T1.nom = Dimens.T1.nom
        ThisDoc.Comp.Dimens.T1.half = Dimens.T1.half
        dc.cRnd = ThisDoc.Proc.Setting.CornerRadius
        dc.xyRnd = ThisDoc.Proc.Setting.XYrnd
        dc.minSpcG = ThisDoc.Rule.minG
        dc.Ref.g = Dimens.S1.max - 2 * ThisDoc.Proc.Goal.Heel - CalculateTol(Dimens.S1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        dc.Ref.z = ThisDoc.Comp.Dimens.L1.min + 2 * ThisDoc.Proc.Goal.Toe + CalculateTol(Dimens.L1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        dc.CalcBasic()
        LandPatrn.Warn.Trim4G = dc.Basic.trim
        LandPatrn.Dimens.Y1 = dc.Best.y
        LandPatrn.Dimens.X1 = CalculateXref(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Proc.Goal.Side, CalculateTol(ThisDoc.Comp.Dimens.W1.max - ThisDoc.Comp.Dimens.W1.min, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol), ThisDoc.Proc.Setting.XYrnd)
        LandPatrn.Dimens.halfX1 = Round5(LandPatrn.Dimens.X1 / 2)

        ' The rows stand C apart while the pins are placed and drawn; the entered row pitch is
        ' kept for the name.
        ThisDoc.Comp.Dimens.PitchRow = dc.Best.c
        OrderHdrPins()
        AssignHdrPinNo()
        BodyOffset = LandPatrn.OriginOffset

        ' Courtyard: the larger of body and land span plus the excess on each side, rounded up.
        LandPatrn.Dimens.Z1max = Round5(LandPatrn.Dimens.C1 + LandPatrn.Dimens.X1)
        LandPatrn.Dimens.Z2max = Round5(LandPatrn.Dimens.C2 + LandPatrn.Dimens.Y1)
        LandPatrn.Dimens.V1 = RoundUp(Math.Max(ThisDoc.Comp.Dimens.A.max, LandPatrn.Dimens.Z1max) + 2 * ThisDoc.Proc.Goal.CYX, ThisDoc.Draft.CyRnd)
        LandPatrn.Dimens.V2 = RoundUp(Math.Max(ThisDoc.Comp.Dimens.B.max, LandPatrn.Dimens.Z2max) + 2 * ThisDoc.Proc.Goal.CYX, ThisDoc.Draft.CyRnd)

        ' Pads as the dual's UpdatePins builds them: a default stack, and one for pin 1 when its
        ' shape differs.
        For Each Shp In {ThisDoc.Proc.Setting.PadShape, ThisDoc.Proc.Setting.Pin1Shape}
            Dim Sym As String = Artwork.GetSymFromShape(Shp)
            If Sym = Shape.Rect.sym Then
                If ThisDoc.Proc.Setting.CornerRad > 0 Then
                    Sym = Shape.RndRect.sym
                ElseIf LandPatrn.Dimens.X1 = LandPatrn.Dimens.Y1 Then
                    Sym = Shape.Sqr.sym
                End If
            End If
            If Not Syms.Contains(Sym) Then Syms.Add(Sym)
        Next
        If ThisDoc.Proc.Setting.CornerRad > LandPatrn.Dimens.halfX1 Then ThisDoc.Proc.Setting.CornerRad = LandPatrn.Dimens.halfX1
        LandPatrn.PadStacks = New List(Of sPadstack)
        ReDim LandPatrn.LandRef.Stacks(Syms.Count - 1)
        For i = 0 To Syms.Count - 1
            LandPatrn.PadStacks.Add(New sPadstack)
            LandPatrn.PadStacks(i).Sym = Syms(i)
            If LandPatrn.Dimens.Y1 > LandPatrn.Dimens.X1 Then
                Artwork.CreateSMPadstack(i, LandPatrn.Dimens.X1, LandPatrn.Dimens.Y1, False, ThisDoc.Proc.Setting.CornerRad, 0, True)
            Else
                Artwork.CreateSMPadstack(i, LandPatrn.Dimens.Y1, LandPatrn.Dimens.X1, True, ThisDoc.Proc.Setting.CornerRad, 90, True)
            End If
            LandPatrn.LandRef.Stacks(i).Pins = If(i = 0, "dflt", "pin_1")
            LandPatrn.LandRef.Stacks(i).Name = LandPatrn.PadStacks(i).Name
            LandPatrn.LandRef.Stacks(i).Sym = LandPatrn.PadStacks(i).Sym
        Next
        ' The rows run along X, across the dual's columns: such rows turn their pads by 90 degrees,
        ' as the quad calculator's top and bottom rows do (ModuleQuadCalc.CalcCornerLayoutName.vb).
        LandPatrn.Pins(1).iStk = Syms.Count - 1
        For i = 1 To UBound(LandPatrn.Pins)
            LandPatrn.Pins(i).Rot = 90 - LandPatrn.PadStacks(LandPatrn.Pins(i).iStk).Rot
        Next
        LandPatrn.LandRef.X1 = LandPatrn.Dimens.X1
        LandPatrn.LandRef.Y1 = LandPatrn.Dimens.Y1
        Calculations.RetreiveStackNames()

        UpdateHdrArt()
        ThisDoc.Comp.Dimens.PitchRow = RowPitch
        ' C shown is the land spacing across the rows, as the dual calculator shows it.
        LandPatrn.Dimens.C1 = LandPatrn.Dimens.C2
        LandPatrn.LandRef.C1 = LandPatrn.Dimens.C1
        LandPatrn.LandRef.V1 = LandPatrn.Dimens.V1
        LandPatrn.LandRef.V2 = LandPatrn.Dimens.V2

        ' The header's name (GenerateLandPatternName) from the SMC's fields: prefix, pin count,
        ' W lead width, P row pitch [_ position pitch], rows X positions, A X B [X H], suffix.
        If PCBL.comp = "" Then
            ThisDoc.plb.land = ThisDoc.Comp.LandPrefix & ThisDoc.Comp.Pins.SigTtl.ToString & "W" & mm2c(ThisDoc.Comp.Dimens.W1.nom) & "P" & mm2c(RowPitch)
            If RowPitch <> ThisDoc.Comp.Dimens.PitchCol Then ThisDoc.plb.land &= "_" & mm2c(ThisDoc.Comp.Dimens.PitchCol)
            ThisDoc.plb.land &= "_" & ThisDoc.Comp.Pins.Row.ToString & "X" & ThisDoc.Comp.Pins.Col.ToString & "_" & mm2c(ThisDoc.Comp.Dimens.A.nom) & "X" & mm2c(ThisDoc.Comp.Dimens.B.nom)
            If ThisDoc.HinName Then ThisDoc.plb.land &= "X" & mm2c(ThisDoc.Comp.Dimens.H1.max)
            ThisDoc.plb.land &= ThisDoc.eSufx
        End If
        LandPatrn.plbComp = ThisDoc.plb.comp
        LandPatrn.Name = ThisDoc.plb.land
        LandPatrn.plbBld = ThisDoc.plb.bld
        ThisDoc.Comp.ErrCode = 0
    End Sub

End Module
