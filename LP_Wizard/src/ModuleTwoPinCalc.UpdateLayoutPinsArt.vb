' Rebuilds a two-terminal land pattern from the current document. Update2PLayout clears the
' earlier generated artwork, goals, component and dimension data, then runs UpdatePins and then
' UpdateArt. UpdatePins builds the name and description when PCBL.comp is empty and creates one
' padstack for the pads, or a second when pad 1's size differs. It then copies the pad dimensions
' and stack names into LandPatrn.LandRef. UpdateArt appends outlines, courtyard, goals, assembly
' and silk art, per-type component views and land dimensions to the shared LandPatrn, reading the
' shared ThisDoc. ThisDoc.Calctype selects the naming, description, views and dimension layout
' throughout.
Partial Module ModuleTwoPinCalc

    Public Sub Update2PLayout()


        ' These are cleared before rebuilding so that art and dimensions from an earlier layout do
        ' not carry into this one, since the routines below grow the arrays with ReDim Preserve.
        LandPatrn.Artworks = Nothing

        LandPatrn.Goals = Nothing
        LandPatrn.Comp = Nothing
        LandPatrn.DimPts = Nothing

        ' UpdatePins and UpdateArt run in this order after the clearing, and both write into the
        ' shared LandPatrn.
        UpdatePins()

        UpdateArt()


    End Sub

    ''' <summary>
    ''' Builds the land name as the LandPrefix, then per-type size codes, an optional height code
    ''' and the document's eSufx. CAE and XTL codes come from mm2c of the A (and B) nominal; the
    ''' others come from mm2d of L1 with W1 or B. For example, an XTL part gives prefix &amp;
    ''' mm2c(A.nom) &amp; "X" &amp; mm2c(B.nom), plus "X" &amp; mm2c(H1.max) when HinName is set,
    ''' then eSufx. The prefix is read from ThisDoc, the same object UpdatePins passes in.
    ''' </summary>
    Private Function GenerateLandPatternName(ByRef CurrentDoc As Globals.aDoc) As String
        GenerateLandPatternName = ThisDoc.Comp.LandPrefix
        Select Case CurrentDoc.Calctype
            Case CompType.CAE

                '  DeviceCode is the Max Length in mmm
                GenerateLandPatternName = GenerateLandPatternName & mm2c(CurrentDoc.Comp.Dimens.A.nom)

            Case CompType.XTL
                ' Icode is the Max Length in mmm
                GenerateLandPatternName = GenerateLandPatternName & mm2c(CurrentDoc.Comp.Dimens.A.nom)
                GenerateLandPatternName = GenerateLandPatternName & "X" & mm2c(CurrentDoc.Comp.Dimens.B.nom)


            Case CompType.CHP
                ' Icode is the Max Length in mmm
                GenerateLandPatternName = GenerateLandPatternName & mm2d(CurrentDoc.Comp.Dimens.L1.nom)
                GenerateLandPatternName = GenerateLandPatternName & mm2d(CurrentDoc.Comp.Dimens.W1.nom)

            Case CompType.MLF
                '  Code is the Max Diameter in mmm
                GenerateLandPatternName = GenerateLandPatternName & mm2d(CurrentDoc.Comp.Dimens.L1.nom)
                GenerateLandPatternName = GenerateLandPatternName & mm2d(CurrentDoc.Comp.Dimens.W1.nom)

            ' Any type not listed above, MLD included, pairs L1 with B.
            Case Else
                '  Code is the Max Width in mmm
                GenerateLandPatternName = GenerateLandPatternName & mm2d(CurrentDoc.Comp.Dimens.L1.nom)
                GenerateLandPatternName = GenerateLandPatternName & mm2d(CurrentDoc.Comp.Dimens.B.nom)
        End Select
        ' The height code is never added for MLF, even when HinName is set.
        If CurrentDoc.Calctype <> CompType.MLF And CurrentDoc.HinName Then
            GenerateLandPatternName = GenerateLandPatternName & ("X" & mm2c(CurrentDoc.Comp.Dimens.H1.max))
        End If
        GenerateLandPatternName = GenerateLandPatternName & CurrentDoc.eSufx
    End Function
    ''' <summary>
    ''' Builds a semicolon-separated description: the family, then the length (A for CAE and XTL, L1
    ''' otherwise), then either the W1 diameter for MLF or the B width and H1 maximum height. A CHP
    ''' part, for example, yields Family;&lt;L1&gt; L X &lt;B&gt; W X &lt;H1 max&gt; H, with each
    ''' value formatted by mm2UnitDesc.
    ''' </summary>
    Private Function GenerateLandPatternDescryption(ByRef CurrentDoc As Globals.aDoc) As String
        GenerateLandPatternDescryption = CurrentDoc.Comp.Family & ";"
        If CurrentDoc.Calctype = CompType.CAE Or CurrentDoc.Calctype = CompType.XTL Then
            GenerateLandPatternDescryption = GenerateLandPatternDescryption & mm2UnitDesc(CurrentDoc.Comp.Dimens.A.nom) & " L X "
        Else
            GenerateLandPatternDescryption = GenerateLandPatternDescryption & mm2UnitDesc(CurrentDoc.Comp.Dimens.L1.nom) & " L X "
        End If
        If CurrentDoc.Calctype = CompType.MLF Then
            GenerateLandPatternDescryption = GenerateLandPatternDescryption & mm2UnitDesc(CurrentDoc.Comp.Dimens.W1.nom) & " Dia"
        Else
            GenerateLandPatternDescryption = GenerateLandPatternDescryption & mm2UnitDesc(CurrentDoc.Comp.Dimens.B.nom) & " W X "
            GenerateLandPatternDescryption = GenerateLandPatternDescryption & mm2UnitDesc(CurrentDoc.Comp.Dimens.H1.max) & " H"
        End If
    End Function


    Private Sub UpdatePins()
        With ThisDoc


            ' The name and description are regenerated only when PCBL.comp holds no text.
            ' Otherwise the plb values already in ThisDoc are kept and later copied to LandPatrn
            ' unchanged.
            If PCBL.comp = "" Then
                '  Land Desc
                ThisDoc.plb.desc = GenerateLandPatternDescryption(ThisDoc)

                '  LandName
                ThisDoc.plb.land = GenerateLandPatternName(ThisDoc)

                AsgnAttribs(ThisDoc.Attribs, LandPatrn.Dimens.H, ThisDoc.plb.desc)
            End If

            Dim Radi As Double
            ' The corner radius cannot exceed half of X2. For example, CornerRad 0.3 with halfX2
            ' 0.25 gives Radi 0.25 and raises TrimRadius.
            If .Proc.Setting.CornerRad > LandPatrn.Dimens.halfX2 Then
                LandPatrn.Warn.TrimRadius = True
                Radi = LandPatrn.Dimens.halfX2
            Else
                LandPatrn.Warn.TrimRadius = False
                Radi = .Proc.Setting.CornerRad
            End If
            Dim iPad As Integer = 0

            ' The list is new on each run, so padstack 0 is the general pad and index 1, when
            ' present, is the pin-1 pad.
            LandPatrn.PadStacks = New List(Of LPCore.Data.Structures.sPadstack)
            LandPatrn.PadStacks.Add(New LPCore.Data.Structures.sPadstack)
            ' Any nonzero radius forces a rounded rectangle; the choice between square and
            ' rectangle applies only to sharp corners.
            If Radi > 0 Then
                LandPatrn.PadStacks(iPad).Sym = Shape.RndRect.sym
            ElseIf LandPatrn.Dimens.X2 = LandPatrn.Dimens.Y2 Then
                LandPatrn.PadStacks(iPad).Sym = Shape.Sqr.sym
            Else
                LandPatrn.PadStacks(iPad).Sym = Shape.Rect.sym
            End If
            ' CreateSMPadstack always receives the shorter side first. When X2 is at least Y2, the
            ' sizes are swapped, the flag is True and the rotation is 90, so equal sides also take
            ' the rotated branch.
            If LandPatrn.Dimens.Y2 > LandPatrn.Dimens.X2 Then
                CreateSMPadstack(iPad, LandPatrn.Dimens.X2, LandPatrn.Dimens.Y2, False, Radi, 0, False)
            Else
                CreateSMPadstack(iPad, LandPatrn.Dimens.Y2, LandPatrn.Dimens.X2, True, Radi, 90, False)
            End If

            '  Assign To Landpattern
            ReDim LandPatrn.LandRef.Stacks(iPad)
            ' LandRef.Stacks is resized to one entry here, which drops any earlier stacks, and
            ' stack 0 gets the pin tag "dflt".
            LandPatrn.LandRef.Stacks(iPad).Pins = "dflt"
            LandPatrn.LandRef.Stacks(iPad).Name = LandPatrn.PadStacks(iPad).Name
            LandPatrn.LandRef.Stacks(iPad).Sym = LandPatrn.PadStacks(iPad).Sym

            '  Reset Pins to init Padstack (for the case when Padstacks are renamed)
            For Pin = 0 To UBound(LandPatrn.Pins)
                LandPatrn.Pins(Pin).iStk = 0
            Next
            ' Second clamp against halfX1 for the pin-1 pad. The Else keeps the Radi from the
            ' first check, and TrimRadius stays set when either check trimmed the radius.
            If .Proc.Setting.CornerRad > LandPatrn.Dimens.halfX1 Then
                LandPatrn.Warn.TrimRadius = True
                Radi = LandPatrn.Dimens.halfX1
            Else
                LandPatrn.Warn.TrimRadius = .Proc.Setting.CornerRad > LandPatrn.Dimens.halfX2
                Radi = Radi
            End If
            ' A second padstack is made only when pad 1 differs from pad 2 in X or Y. When both
            ' match, all pins keep stack 0 from the reset above.
            If Not (LandPatrn.Dimens.X2 = LandPatrn.Dimens.X1 And LandPatrn.Dimens.Y2 = LandPatrn.Dimens.Y1) Then

                iPad += 1
                LandPatrn.PadStacks.Add(New LPCore.Data.Structures.sPadstack)
                If Radi > 0 Then
                    LandPatrn.PadStacks(iPad).Sym = Shape.RndRect.sym
                ElseIf LandPatrn.Dimens.X1 = LandPatrn.Dimens.Y1 Then
                    LandPatrn.PadStacks(iPad).Sym = Shape.Sqr.sym
                Else
                    LandPatrn.PadStacks(iPad).Sym = Shape.Rect.sym
                End If
                If LandPatrn.Dimens.Y1 > LandPatrn.Dimens.X1 Then
                    CreateSMPadstack(iPad, LandPatrn.Dimens.X1, LandPatrn.Dimens.Y1, False, Radi, 0, False)
                Else
                    CreateSMPadstack(iPad, LandPatrn.Dimens.Y1, LandPatrn.Dimens.X1, True, Radi, 90, False)
                End If

                ' Only the pin at index iPad, which is 1 here, is switched to the new stack, and
                ' its LandRef entry carries the "pin_1" tag.
                LandPatrn.Pins(iPad).iStk = iPad
                '  Assign To Landpattern
                ReDim Preserve LandPatrn.LandRef.Stacks(iPad)
                LandPatrn.LandRef.Stacks(iPad).Pins = "pin_1"
                LandPatrn.LandRef.Stacks(iPad).Name = LandPatrn.PadStacks(iPad).Name
                LandPatrn.LandRef.Stacks(iPad).Sym = LandPatrn.PadStacks(iPad).Sym
            End If
        End With
        LandPatrn.LandRef.SWVer = Form1.VersionNum
        LandPatrn.LandRef.BldDate = Now.ToShortDateString

        LandPatrn.LandRef.C1 = LandPatrn.Dimens.C1
        ' For CHP and MLD with equal C1 and C2, both LandRef values become twice C1, so 0.8
        ' becomes 1.6. In every other case C1 is copied unchanged and C2 is not written here.
        If (ThisDoc.Calctype = CompType.CHP Or ThisDoc.Calctype = CompType.MLD) And LandPatrn.Dimens.C1 = LandPatrn.Dimens.C2 Then
            LandPatrn.LandRef.C1 = 2 * LandPatrn.Dimens.C1
            LandPatrn.LandRef.C2 = LandPatrn.LandRef.C1
        End If
        LandPatrn.LandRef.X1 = LandPatrn.Dimens.X1
        LandPatrn.LandRef.Y1 = LandPatrn.Dimens.Y1
        LandPatrn.LandRef.X2 = LandPatrn.Dimens.X2
        LandPatrn.LandRef.Y2 = LandPatrn.Dimens.Y2
        LandPatrn.LandRef.V1 = LandPatrn.Dimens.V1
        LandPatrn.LandRef.V2 = LandPatrn.Dimens.V2

        ' This runs after the padstacks and the LandRef stack entries are in place.
        RetreiveStackNames()

        ' These copies come after the name step above, so LandPatrn gets the regenerated name when
        ' PCBL.comp was empty.
        LandPatrn.plbComp = ThisDoc.plb.comp
        LandPatrn.Name = ThisDoc.plb.land
        LandPatrn.plbBld = ThisDoc.plb.bld

    End Sub




    ''' <summary>
    ''' Adds the drawing art in a fixed order, skipping each optional piece when its line width or
    ''' text height in ThisDoc.Draft is zero or less. The assembly and silk text take their sizes
    ''' from AssyRef and SilkRef, which are read only after CreateAsyOtl and AddSilk have run.
    ''' </summary>
    Private Sub UpdateArt()

        If ThisDoc.Draft.BdyOtl > 0 Then
            If ThisDoc.Calctype = CompType.CAE Then
                AddCAEBodyOtl()
            Else
                Add3DOtl()
            End If
        End If
        If ThisDoc.Draft.CyLn > 0 Then AddCY(ThisDoc.Draft.XonCY)
        AddGoals()
        CreateAsyOtl()
        If ThisDoc.Draft.AssyTxt.Hmax > 0 Then AddAsyText(AssyRef.size.W, AssyRef.size.H)
        AddSilk()
        If ThisDoc.Draft.SilkTxt.H > 0 Then AddSilkText(SilkRef.size.W, SilkRef.size.H)

        ' CHP and MLF share the chip views, and a type not named here gets no component views.
        If ThisDoc.Calctype = CompType.CHP Or ThisDoc.Calctype = CompType.MLF Then
            AddChpCompTop()
            AddChpCompFront()
            AddChpCompSide()
        ElseIf ThisDoc.Calctype = CompType.CAE Then
            AddCAECompTop()
            AddCAECompFront()
            AddCAECompSide()
        ElseIf ThisDoc.Calctype = CompType.XTL Then
            AddXtlCompTop()
            AddXtlCompFront()
            AddXtlCompSide()
        ElseIf ThisDoc.Calctype = CompType.MLD Then
            AddMldCompTop()
            AddMldCompFront()
            AddMldCompSide()
        End If

        AddLandDimens()
        ' ErrCode is cleared only after every art step has run.
        ThisDoc.Comp.ErrCode = 0

    End Sub

    ''' <summary>
    ''' Adds the top-view land dimensions. CHP and MLD get separate C1 and C2 spans measured from
    ''' the origin plus a Y2 span across pin 2's pad, and MLD also gets an X2 span. Other types get
    ''' one C span centred on the origin. For CHP and MLD, Value becomes Y1, and for MLD pos becomes
    ''' X1; these label the shared pad-1 dimensions at the end.
    ''' </summary>
    Private Sub AddLandDimens()


        Dim iDimArt As Integer
        Dim Value, pos As String
        Dim Ax, Ay As Double
        pos = "X"
        Value = "Y"
        If ThisDoc.Calctype = CompType.CHP Or ThisDoc.Calctype = CompType.MLD Then
            ' C1 runs from x = -C1 at y = X1/2 to the origin, and C2 runs from the origin to x =
            ' C2 at y = X2/2.
            Ay = LandPatrn.Dimens.X1 / 2
            iDimArt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iDimArt)
            LandPatrn.DimPts(iDimArt).iLyr = 0
            LandPatrn.DimPts(iDimArt).View = DimMod.Top
            LandPatrn.DimPts(iDimArt).PtA.X = -LandPatrn.Dimens.C1
            LandPatrn.DimPts(iDimArt).PtA.Y = Ay
            LandPatrn.DimPts(iDimArt).PtB.X = 0.0#
            LandPatrn.DimPts(iDimArt).PtB.Y = 0.0#
            ' Align is half the sum of V2 and CyLn, and its sign picks the side, so the Y2
            ' dimension below uses the negative.
            LandPatrn.DimPts(iDimArt).Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(iDimArt).Offset = DimMod.Dn
            LandPatrn.DimPts(iDimArt).Extend = DimMod.Lt
            LandPatrn.DimPts(iDimArt).Orient = DimMod.H
            LandPatrn.DimPts(iDimArt).Value = "C1"

            Ay = LandPatrn.Dimens.X2 / 2
            iDimArt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iDimArt)
            LandPatrn.DimPts(iDimArt).iLyr = 0
            LandPatrn.DimPts(iDimArt).View = DimMod.Top
            LandPatrn.DimPts(iDimArt).PtA.X = 0.0#
            LandPatrn.DimPts(iDimArt).PtA.Y = 0.0#
            LandPatrn.DimPts(iDimArt).PtB.X = LandPatrn.Dimens.C2
            LandPatrn.DimPts(iDimArt).PtB.Y = Ay
            LandPatrn.DimPts(iDimArt).Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(iDimArt).Offset = DimMod.Dn
            LandPatrn.DimPts(iDimArt).Extend = DimMod.Rt
            LandPatrn.DimPts(iDimArt).Orient = DimMod.H
            LandPatrn.DimPts(iDimArt).Value = "C2"
            '  Y dimension
            Ay = -LandPatrn.Dimens.X2 / 2
            ' The Y2 span is centred on pin 2's X location. For example, pin 2 at x = 1.2 with Y2
            ' = 0.8 runs from 0.8 to 1.6 at y = -X2/2.
            Ax = ThisDoc.Comp.Pins.Pin(2).Loc.X - LandPatrn.Dimens.Y2 / 2
            iDimArt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iDimArt)
            LandPatrn.DimPts(iDimArt).iLyr = 0
            LandPatrn.DimPts(iDimArt).View = DimMod.Top
            LandPatrn.DimPts(iDimArt).PtA.X = Ax
            LandPatrn.DimPts(iDimArt).PtA.Y = Ay
            LandPatrn.DimPts(iDimArt).PtB.X = Ax + LandPatrn.Dimens.Y2
            LandPatrn.DimPts(iDimArt).PtB.Y = Ay
            LandPatrn.DimPts(iDimArt).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(iDimArt).Offset = DimMod.Up
            LandPatrn.DimPts(iDimArt).Extend = DimMod.Rt
            LandPatrn.DimPts(iDimArt).Orient = DimMod.H
            LandPatrn.DimPts(iDimArt).Value = "Y2"

            If ThisDoc.Calctype = CompType.MLD Then
                ' The MLD-only X2 dimension is vertical at x = Z1max/2 and spans pad 2's width
                ' from -X2/2 to X2/2, so the shared vertical dimension below is relabelled X1.
                Ax = LandPatrn.Dimens.Z1max / 2
                Ay = LandPatrn.Dimens.X2 / 2
                iDimArt = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(iDimArt)
                LandPatrn.DimPts(iDimArt).iLyr = 0
                LandPatrn.DimPts(iDimArt).View = DimMod.Top
                LandPatrn.DimPts(iDimArt).PtA.X = Ax
                LandPatrn.DimPts(iDimArt).PtA.Y = -Ay
                LandPatrn.DimPts(iDimArt).PtB.X = Ax
                LandPatrn.DimPts(iDimArt).PtB.Y = Ay
                LandPatrn.DimPts(iDimArt).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
                LandPatrn.DimPts(iDimArt).Offset = DimMod.Rt
                LandPatrn.DimPts(iDimArt).Extend = DimMod.DnRt
                LandPatrn.DimPts(iDimArt).Orient = DimMod.V
                LandPatrn.DimPts(iDimArt).Value = "X2"
                pos = pos & "1"
            End If

            Value = Value & "1"
        Else
            ' The single C span is symmetric about the origin, so C1 = 2.0 gives x from -1.0 to
            ' 1.0 at y = X1/2.
            Ax = LandPatrn.Dimens.C1 / 2
            Ay = LandPatrn.Dimens.X1 / 2
            iDimArt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iDimArt)
            LandPatrn.DimPts(iDimArt).iLyr = 0
            LandPatrn.DimPts(iDimArt).View = DimMod.Top
            LandPatrn.DimPts(iDimArt).PtA.X = -Ax
            LandPatrn.DimPts(iDimArt).PtA.Y = Ay
            LandPatrn.DimPts(iDimArt).PtB.X = Ax
            LandPatrn.DimPts(iDimArt).PtB.Y = Ay
            LandPatrn.DimPts(iDimArt).Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(iDimArt).Offset = DimMod.Dn
            LandPatrn.DimPts(iDimArt).Extend = DimMod.Rt
            LandPatrn.DimPts(iDimArt).Orient = DimMod.H
            LandPatrn.DimPts(iDimArt).Value = "C"
        End If

        ' Pad-1 dimensions shared by all types are a vertical span at x = -Z1max/2 over the full
        ' X1 width, then a horizontal span of length Y1 from the same point. With X1 = 1.0, Z1max
        ' = 3.0 and Y1 = 0.8, the first runs from (-1.5, -0.5) to (-1.5, 0.5) and the second to
        ' (-0.7, -0.5).
        Ay = -LandPatrn.Dimens.X1 / 2
        Ax = -LandPatrn.Dimens.Z1max / 2
        iDimArt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iDimArt)
        LandPatrn.DimPts(iDimArt).iLyr = 0
        LandPatrn.DimPts(iDimArt).View = DimMod.Top
        LandPatrn.DimPts(iDimArt).PtA.X = Ax
        LandPatrn.DimPts(iDimArt).PtA.Y = Ay
        LandPatrn.DimPts(iDimArt).PtB.X = Ax
        LandPatrn.DimPts(iDimArt).PtB.Y = LandPatrn.DimPts(iDimArt).PtA.Y + LandPatrn.Dimens.X1
        LandPatrn.DimPts(iDimArt).Align = -(LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(iDimArt).Offset = DimMod.Lt
        LandPatrn.DimPts(iDimArt).Extend = DimMod.DnLt
        LandPatrn.DimPts(iDimArt).Orient = DimMod.V
        LandPatrn.DimPts(iDimArt).Value = pos

        ' Ax and Ay are reused from the vertical span, so both dimensions start at the same
        ' corner.
        iDimArt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iDimArt)
        LandPatrn.DimPts(iDimArt).iLyr = 0
        LandPatrn.DimPts(iDimArt).View = DimMod.Top
        LandPatrn.DimPts(iDimArt).PtA.X = Ax
        LandPatrn.DimPts(iDimArt).PtA.Y = Ay
        LandPatrn.DimPts(iDimArt).PtB.X = Ax + LandPatrn.Dimens.Y1
        LandPatrn.DimPts(iDimArt).PtB.Y = Ay
        LandPatrn.DimPts(iDimArt).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(iDimArt).Offset = DimMod.Up
        LandPatrn.DimPts(iDimArt).Extend = DimMod.Lt
        LandPatrn.DimPts(iDimArt).Orient = DimMod.H
        LandPatrn.DimPts(iDimArt).Value = Value

    End Sub


    ''' <summary>
    ''' Draws the body outline as a rectangle of A max by B max centred on the origin, with line
    ''' width BdyOtl, then dimensions its bottom edge horizontally and its right edge vertically.
    ''' The labels depend only on the type (MLD gives Lmax/Bmax, XTL Amax/Bmax, others Lmax/Wmax),
    ''' while the measured values are always A and B.
    ''' </summary>
    Private Sub Add3DOtl()
        Dim iArt As Integer
        Dim Off As LPCore.Data.Structures.sLoc
        Dim Art As LPCore.Data.Structures.sRect
        Dim Value, Value2 As String

        Off.X = 0.0# : Off.Y = 0.0#

        Art.size.W = ThisDoc.Comp.Dimens.A.max
        Art.size.H = ThisDoc.Comp.Dimens.B.max

        iArt = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(iArt)
        LandPatrn.Artworks(iArt) = CreateRect(LPCore.LayerNumber.Otl, Off, "T", Art, ThisDoc.Draft.BdyOtl, "", False)

        If ThisDoc.Calctype = CompType.MLD Then
            Value = "Lmax"
            Value2 = "Bmax"
        ElseIf ThisDoc.Calctype = CompType.XTL Then
            Value = "Amax"
            Value2 = "Bmax"
        Else
            Value = "Lmax"
            Value2 = "Wmax"
        End If

        iArt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iArt)
        LandPatrn.DimPts(iArt).iLyr = LPCore.LayerNumber.Otl
        LandPatrn.DimPts(iArt).View = "T"
        LandPatrn.DimPts(iArt).PtA.X = -Art.size.W / 2
        LandPatrn.DimPts(iArt).PtA.Y = -Art.size.H / 2
        ' PtB mirrors PtA in X, spanning the full width along y = -B/2.
        LandPatrn.DimPts(iArt).PtB.X = -LandPatrn.DimPts(iArt).PtA.X
        LandPatrn.DimPts(iArt).PtB.Y = LandPatrn.DimPts(iArt).PtA.Y
        LandPatrn.DimPts(iArt).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.BdyOtl) / 2
        LandPatrn.DimPts(iArt).Offset = DimMod.Up
        LandPatrn.DimPts(iArt).Extend = DimMod.Lt
        LandPatrn.DimPts(iArt).Orient = DimMod.H
        LandPatrn.DimPts(iArt).Value = Value

        iArt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iArt)
        LandPatrn.DimPts(iArt).iLyr = LPCore.LayerNumber.Otl
        LandPatrn.DimPts(iArt).View = "T"
        LandPatrn.DimPts(iArt).PtA.X = Art.size.W / 2
        LandPatrn.DimPts(iArt).PtA.Y = -Art.size.H / 2
        ' The vertical span runs along x = A/2 from -B/2 to B/2, so A max 3.2 and B max 1.6 give
        ' (1.6, -0.8) to (1.6, 0.8).
        LandPatrn.DimPts(iArt).PtB.X = LandPatrn.DimPts(iArt).PtA.X
        LandPatrn.DimPts(iArt).PtB.Y = -LandPatrn.DimPts(iArt).PtA.Y
        LandPatrn.DimPts(iArt).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.BdyOtl) / 2
        LandPatrn.DimPts(iArt).Offset = DimMod.Up
        LandPatrn.DimPts(iArt).Extend = DimMod.DnRt
        LandPatrn.DimPts(iArt).Orient = DimMod.V
        LandPatrn.DimPts(iArt).Value = Value2

    End Sub

End Module
