' Turns the current component document into two strings on LandPatrn: plbComp, a
' semicolon-separated positional record of the package type and its dimensions, and plbBld, markup
' of build settings and rules. CompactBuild is the entry point; it picks a routine from
' ThisDoc.Calctype and then appends the drafting and land markup. Compact_GA and CompactCHPA
' replace both strings by plain assignment and build plbBld in a fixed order: a settings element
' of name="value" attributes, then the global block, then a rules element. Dimensions pass through
' mm2u before they are written, and plbComp fields are read by position, so field order matters.
Partial Module Compact
    Private strSp As String = " "
    Private strEq As String = "="
    Private Delim As String = ";"

    Public Sub CompactBuild()
        ' The chosen routine must run before the two appends below. Compact_GA and CompactCHPA
        ' start plbBld again with "=", so anything appended earlier would be lost. DIN and SMA
        ' have no routine, so both strings keep whatever they held before and only the drafting
        ' and land parts are added.
        Select Case ThisDoc.Calctype
            Case CompType.BGA, CompType.CGA, CompType.LGA
                Compact_GA()
            Case CompType.CHPArray
                CompactCHPA()
            Case CompType.DFN
                CompactDFN()
            Case CompType.DIOSV
                CompactDIOSV()
            Case CompType.OSC
                CompactOsc()
            Case CompType.TOtl
                CompactTO()
            Case CompType.CAE
                CompactCAE_XTL()
            Case CompType.XTL
                CompactCAE_XTL()
            Case CompType.CHP
                CompactCHP_MLF_MLD()
            Case CompType.MLF
                CompactCHP_MLF_MLD()
            Case CompType.MLD
                CompactCHP_MLF_MLD()
            Case CompType.CQFP, CompType.LCC, CompType.PLC, CompType.QFP, CompType.QFN
                CompactQuad()
            Case CompType.CFP, CompType.SO, CompType.SOD, CompType.SOJ, CompType.SON, CompType.SOT23, CompType.SOT143, CompType.SOT223, CompType.SODFL, CompType.SOTFL
                CompactSO()
            Case CompType.Axial
                CompactAxial()
            Case CompType.DIP, CompType.SIP
                Compact_IP()
            Case CompType.DIPS
                CompactDIPS()
            Case CompType.MTG
                CompactMtg()
            Case CompType.TH_OSC
                CompactTh_Osc()
            Case CompType.PGA
                CompactPGA()
            Case CompType.Radial
                CompactRadial()
            Case CompType.TestPt
                CompactTP()
            Case CompType.TH_TO220
                CompactTh_TO220()
            Case CompType.TH_TOCyl
                CompactTh_TOCyl()
            Case CompType.Wire
                CompactWire()
            Case CompType.DIN
            Case CompType.DSUB
                CompactDsub()
            Case CompType.GEN
                CompactGeneric()
            Case CompType.HDR
                CompactHdr()
            Case CompType.RJ
                CompactRJ()
            Case CompType.SHDR
                CompactSHdr()
            Case CompType.SMA
            Case CompType.USB
                CompactUSB()
        End Select

        ' The drafting and land markup always comes after the routine's rules element, whichever
        ' package type was chosen.
        LandPatrn.plbBld &= Add2XML_Draft()  'Drafting
        LandPatrn.plbBld &= Add2XML_Land()   'Land
    End Sub

    'creates xml line for properties
    Private Function MakeLine(ByVal name As String, ByVal value As String) As String
        ' The leading space separates this attribute from the element prefix or the attribute
        ' before it. For example, name "X" and value "1.5" give  X="1.5" with the quotes included.
        Return strSp + name + strEq + ControlChars.Quote + value + ControlChars.Quote
    End Function

#Region "GA"
    Private Sub Compact_GA()
        ' The enum is converted to its numeric text, so the record starts with the type number
        ' rather than its name.
        LandPatrn.plbComp = ThisDoc.Calctype
        LandPatrn.plbComp &= Delim
        ' The fiducial flag is written as 1 or 0, never as True or False.
        If ThisDoc.Comp.Misc.Fid = True Then
            LandPatrn.plbComp &= "1" 'fiducial has value
        Else
            LandPatrn.plbComp &= "0" 'no value
        End If
        LandPatrn.plbComp &= Delim & CreateShowStr(ThisDoc.Comp.Pins)
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.AlphaNum.ToString
        ' Row pitch comes before the row count and column pitch before the column count, and a
        ' reader depends on this pairing.
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.PitchRow).ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.Row.ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.PitchCol).ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.Col.ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.SigTtl.ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.Ball.nom).ToString
        ' CGA and LGA write a single lead-shape field. BGA writes the ball type plus two
        ' thermal-tab fields, so a BGA record always has two more fields than an LGA record. For
        ' example, a BGA without a tab gives ...;type;0;0;Amin... in that part.
        Select Case ThisDoc.Calctype
            Case CompType.CGA, CompType.LGA
                LandPatrn.plbComp &= Delim & ThisDoc.Comp.Misc.LeadShp.ToString
            Case Else
                LandPatrn.plbComp &= Delim & ThisDoc.Comp.Misc.BGABallType.ToString
                If ThisDoc.Comp.Misc.hasThermalTab = True Then
                    LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.TabT.max).ToString
                    LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.TabW.max).ToString
                Else
                    ' A zero placeholder keeps the field count fixed when there is no thermal tab,
                    ' so the A and B dimensions stay in the same positions.
                    LandPatrn.plbComp &= Delim & "0"
                    LandPatrn.plbComp &= Delim & "0"
                End If
        End Select
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.A.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.A.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.B.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.B.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString
        ' Only CGA gets this trailing K.min field, so a CGA record has exactly one field more than
        ' an LGA record.
        If ThisDoc.Calctype = CompType.CGA Then
            LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.K.min).ToString
        End If
        'defaults
        LandPatrn.plbBld = "<" & BldId.StgPref
        LandPatrn.plbBld &= Add2XML_StgDflt()
        If ThisDoc.Calctype = CompType.LGA Then  'lead
            ' LGA and the other grid types write the same values under different ids: lead ids for
            ' LGA, ball ids otherwise. The "0.#####" format keeps at most five decimals and drops
            ' trailing zeros, so 0.35 gives "0.35" and 0.123456 gives "0.12346". The "0" format
            ' rounds BallAdj to a whole number, so 12.6 gives "13".
            LandPatrn.plbBld &= MakeLine(BldId.LeadSz, (ThisDoc.Proc.BallSize.ToString("0.#####")))
            LandPatrn.plbBld &= MakeLine(BldId.LeadPct, (ThisDoc.Proc.Setting.BallAdj.ToString("0")))
        Else        'ball
            LandPatrn.plbBld &= MakeLine(BldId.BallSz, (ThisDoc.Proc.BallSize.ToString("0.#####")))
            LandPatrn.plbBld &= MakeLine(BldId.BallPct, (ThisDoc.Proc.Setting.BallAdj.ToString("0")))
        End If
        LandPatrn.plbBld &= MakeLine(BldId.LandVarP, (ThisDoc.Proc.Setting.LandVar.plus.ToString("0.#####")))
        ' The minus variation is stored as a magnitude, so -0.05 is written as "0.05".
        LandPatrn.plbBld &= MakeLine(BldId.LandVarM, (Math.Abs(ThisDoc.Proc.Setting.LandVar.minus).ToString("0.#####")))
        LandPatrn.plbBld &= Add2XML_XYrnd()
        LandPatrn.plbBld &= MakeLine(BldId.CYX, ThisDoc.Proc.Setting.CYX.ToString("0.#####"))
        LandPatrn.plbBld &= Add2XML_iEnv()
        LandPatrn.plbBld &= Add2XML_SmaskX()
        LandPatrn.plbBld &= Add2XML_SmaskY()
        LandPatrn.plbBld &= Add2XML_PmaskCal()
        LandPatrn.plbBld &= Add2XML_PmaskX()
        LandPatrn.plbBld &= Add2XML_PmaskPct()
        LandPatrn.plbBld &= Add2XML_AsyLnd
        LandPatrn.plbBld &= "/>"
        'global
        LandPatrn.plbBld &= Add2XML_Global()
        'defaults
        LandPatrn.plbBld &= "<" & BldId.RulePref
        LandPatrn.plbBld &= Add2XML_RuleDflt()
        LandPatrn.plbBld &= Add2XML_MinG() 'gap
        ' The thermal pad gap is added only when a tab exists, which matches the tab fields
        ' written to plbComp above.
        If ThisDoc.Comp.Misc.hasThermalTab = True Then
            LandPatrn.plbBld &= Add2XML_MinGt() 'gap for thermal pad
        End If

        LandPatrn.plbBld &= Add2XML_Silk2Pad()
        LandPatrn.plbBld &= Add2XML_Web
        LandPatrn.plbBld &= "/>"
    End Sub
#End Region

#Region "Chp Array"
    Private Sub CompactCHPA()
        ' Each chip array record starts with the type number, land prefix and body style. After
        ' that, the fields depend on the body style chosen below.
        LandPatrn.plbComp = ThisDoc.Calctype             'name
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.LandPrefix   'land prefix
        LandPatrn.plbComp &= Delim & CStr(ThisDoc.Comp.Misc.BodyStyle)  'case style
        ' Styles 0 and 1 share one layout that includes pin location, order and show fields. Style
        ' 2 drops those and adds W2. Any other value, including negatives, uses the third layout
        ' with the A and B pin counts and both T2 and W2.
        Select Case ThisDoc.Comp.Misc.BodyStyle
            Case 0, 1  'chparray_L
                LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.Pin1Loc.ToString
                LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.PinOrder.ToString
                LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.ShowType.ToString
                LandPatrn.plbComp &= Delim & CreateShowStr(ThisDoc.Comp.Pins)
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.Pitch).ToString
                LandPatrn.plbComp &= Delim & CStr(ThisDoc.Comp.Pins.SigPos)
                LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.SigTtl.ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.L1.min).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.L1.max).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.L2.min).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.L2.max).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.T1.max).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.W1.max).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString
            Case 2 'chparray_L2
                ' In this layout Pitch and SigPos come first, and the pin-naming fields of styles
                ' 0 and 1 are absent.
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.Pitch).ToString
                LandPatrn.plbComp &= Delim & CStr(ThisDoc.Comp.Pins.SigPos)
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.L1.min).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.L1.max).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.L2.min).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.L2.max).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.T1.max).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.W1.max).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.W2.min).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.W2.max).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString
            Case Else  'chparray_L3
                ' A and B are written as plain counts with no mm2u conversion, unlike every
                ' dimension that follows.
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.Pitch).ToString
                LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.A.ToString
                LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.B.ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.L1.min).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.L1.max).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.L2.min).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.L2.max).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.T1.max).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.W1.max).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.T2.min).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.T2.max).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.W2.min).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.W2.max).ToString
                ' H1.max is the last field in all three layouts.
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString
        End Select

        ' Chip arrays get corner rounding, paste mask Y, corner radius and the toe, heel and side
        ' settings. Unlike the grid array routine, they get no ball, lead or land-variation
        ' attributes.
        LandPatrn.plbBld = "<" & BldId.StgPref
        LandPatrn.plbBld &= Add2XML_StgDflt()
        Add2XML_FabTol()
        Add2XML_AsyTol()
        LandPatrn.plbBld &= Add2XML_Crnd()
        LandPatrn.plbBld &= Add2XML_XYrnd()
        LandPatrn.plbBld &= Add2XML_SmaskX()
        LandPatrn.plbBld &= Add2XML_SmaskY()
        LandPatrn.plbBld &= Add2XML_PmaskCal()
        LandPatrn.plbBld &= Add2XML_PmaskX()
        LandPatrn.plbBld &= Add2XML_PmaskY()
        LandPatrn.plbBld &= Add2XML_PmaskPct()
        LandPatrn.plbBld &= Add2XML_CrnrRad()
        LandPatrn.plbBld &= Add2XML_AsyLnd
        LandPatrn.plbBld &= Add2XML_iEnv()
        LandPatrn.plbBld &= Add2XML_CYX
        LandPatrn.plbBld &= Add2XML_Toe()
        LandPatrn.plbBld &= Add2XML_Heel()
        LandPatrn.plbBld &= Add2XML_Side()
        LandPatrn.plbBld &= "/>"

        LandPatrn.plbBld &= Add2XML_Global()       'global
        ' The rules here match the grid array routine except for the thermal gap, which chip
        ' arrays never write.
        LandPatrn.plbBld &= "<" & BldId.RulePref
        LandPatrn.plbBld &= Add2XML_RuleDflt()
        LandPatrn.plbBld &= Add2XML_MinG() 'gap
        LandPatrn.plbBld &= Add2XML_Silk2Pad()
        LandPatrn.plbBld &= Add2XML_Web
        LandPatrn.plbBld &= "/>"
    End Sub
#End Region

End Module
