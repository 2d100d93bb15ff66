' Serializes the current component in ThisDoc into two strings on LandPatrn, with one routine per
' package family. Each routine first replaces plbComp with the calc type followed by
' Delim-separated fields, passing lengths through mm2u. It then replaces plbBld with an XML-style
' fragment built from the shared Add2XML_ helpers. plbComp is positional, so the order of the
' appends is the record layout. Each routine chooses its own subset of helpers, and because both
' strings are assigned rather than appended to, only the last routine called leaves output.
Imports System.Math
Imports System.Globalization.CultureInfo

Partial Module Compact

    ''' <summary>
    ''' Builds a 14-field record: calc type, land prefix, body style, pin polarity, W1 nominal, the
    ''' L1 range, a two-value body size whose source depends on style, then the B range, the d2
    ''' range, H1 max and K min.
    ''' </summary>
    Private Sub CompactRadial()
        ' Plain assignment discards any earlier record, so the calc type is always field one.
        LandPatrn.plbComp = ThisDoc.Calctype
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.LandPrefix
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Misc.BodyStyle.ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.PinPol.ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.W1.nom).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.L1.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.L1.max).ToString
        ' Round bodies put D1 min/max in the two body-size slots and every other style puts A
        ' there. The slot count is the same either way, so B and the later fields keep their
        ' positions; for example, a round body gives ...|D1min|D1max|Bmin|Bmax|...
        If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Round Then
            LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.D1.min).ToString
            LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.D1.max).ToString
        Else
            LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.A.min).ToString
            LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.A.max).ToString
        End If
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.B.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.B.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.d2.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.d2.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.K.min).ToString

        ' Opens the settings element; every attribute fragment up to AsyLnd must be appended
        ' before the closing "/>" below to land inside it.
        LandPatrn.plbBld = "<" & BldId.StgPref
        LandPatrn.plbBld &= Add2XML_StgDflt()
        LandPatrn.plbBld &= Add2XML_Crnd()
        LandPatrn.plbBld &= Add2XML_XYrnd()
        LandPatrn.plbBld &= Add2XML_SmaskX()
        LandPatrn.plbBld &= Add2XML_SmaskY()
        LandPatrn.plbBld &= Add2XML_DfltShp()
        LandPatrn.plbBld &= Add2XML_Pin1Shp()
        LandPatrn.plbBld &= Add2XML_CrnrRad()
        LandPatrn.plbBld &= Add2XML_AsyLnd()
        LandPatrn.plbBld &= "/>"
        ' FabLvl and Global are appended after the settings element is closed, so their text lies
        ' outside its attribute list.
        LandPatrn.plbBld &= Add2XML_FabLvl()
        LandPatrn.plbBld &= Add2XML_Global()
        ' Opens the rule element; the radial routine includes MinG here, which the TP, TO-220 and
        ' cylindrical routines leave out.
        LandPatrn.plbBld &= "<" & BldId.RulePref
        LandPatrn.plbBld &= Add2XML_RuleDflt()
        LandPatrn.plbBld &= Add2XML_MinG()
        LandPatrn.plbBld &= Add2XML_Silk2Pad()
        LandPatrn.plbBld &= "/>"

    End Sub

    ''' <summary>
    ''' Builds a 12-field record whatever the body style: calc type, body style, lead shape, eight
    ''' dimension slots, then H1 max.
    ''' </summary>
    Private Sub CompactTP()
        LandPatrn.plbComp = ThisDoc.Calctype
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Misc.BodyStyle.ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Misc.LeadShp.ToString
        ' Rectangular bodies fill all eight slots with the A, B, T1 and W1 min/max pairs.
        Select Case ThisDoc.Comp.Misc.BodyStyle
            Case BodyStyle.Rect
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.A.min).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.A.max).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.B.min).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.B.max).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.T1.max).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.W1.max).ToString
            ' Other styles fill the same eight slots as body-size pair, two "0", the d2 pair, and
            ' two "0". That is 2+2+2+2 = 8, matching the rectangular branch, so H1 max stays at
            ' field 12 in both branches.
            Case Else
                ' Same rule as the radial routine: Round takes D1 and any other style takes A.
                Select Case ThisDoc.Comp.Misc.BodyStyle
                    Case BodyStyle.Round
                        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.D1.min).ToString
                        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.D1.max).ToString
                    Case Else
                        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.A.min).ToString
                        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.A.max).ToString
                End Select
                LandPatrn.plbComp &= Delim & "0"
                LandPatrn.plbComp &= Delim & "0"
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.d2.min).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.d2.max).ToString
                LandPatrn.plbComp &= Delim & "0"
                LandPatrn.plbComp &= Delim & "0"
        End Select
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString

        ' The TP settings element has no Crnd or Pin1Shp fragment, and its rule element has no
        ' MinG.
        LandPatrn.plbBld = "<" & BldId.StgPref
        LandPatrn.plbBld &= Add2XML_StgDflt()
        LandPatrn.plbBld &= Add2XML_XYrnd()
        LandPatrn.plbBld &= Add2XML_SmaskX()
        LandPatrn.plbBld &= Add2XML_SmaskY()
        LandPatrn.plbBld &= Add2XML_DfltShp()
        LandPatrn.plbBld &= Add2XML_CrnrRad()
        LandPatrn.plbBld &= Add2XML_AsyLnd()
        LandPatrn.plbBld &= "/>"
        LandPatrn.plbBld &= Add2XML_FabLvl()
        LandPatrn.plbBld &= Add2XML_Global()
        LandPatrn.plbBld &= "<" & BldId.RulePref
        LandPatrn.plbBld &= Add2XML_RuleDflt()
        LandPatrn.plbBld &= Add2XML_Silk2Pad()
        LandPatrn.plbBld &= "/>"

    End Sub


    ''' <summary>
    ''' Appends the fields named in the layout comment below, which comes to 27 values because T1,
    ''' W1, T2, A, B, M and d2 each write a min and a max.
    ''' </summary>
    Private Sub CompactTh_TO220()
        '<eCalcType> <ePin1Loc> <PinOrder> <eShowType> <ShowStr> <MountStyle> <Pitch> <eSigPos> <SigTtl> <L1> <S1> <T1> <W1> <T2> <A> <B> <H1> <M> <d2> <K>
        LandPatrn.plbComp = ThisDoc.Calctype
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.Pin1Loc.ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.PinOrder.ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.ShowType.ToString
        ' The pin-display field comes from CreateShowStr over the whole Pins object and sits
        ' directly after ShowType.
        LandPatrn.plbComp &= Delim & CreateShowStr(ThisDoc.Comp.Pins)
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Misc.MountStyle.ToString
        ' Pitch is a single value passed straight to mm2u; L1 and S1 contribute only their nominal
        ' value, unlike the min/max pairs that follow.
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.Pitch).ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.SigPos.ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.SigTtl.ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.L1.nom).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.S1.nom).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.T1.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.W1.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.T2.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.T2.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.A.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.A.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.B.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.B.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.M.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.M.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.d2.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.d2.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.K.min).ToString

        LandPatrn.plbBld = "<" & BldId.StgPref
        LandPatrn.plbBld &= Add2XML_StgDflt()
        LandPatrn.plbBld &= Add2XML_Crnd()
        LandPatrn.plbBld &= Add2XML_XYrnd()
        LandPatrn.plbBld &= Add2XML_SmaskX()
        LandPatrn.plbBld &= Add2XML_SmaskY()
        ' Adds the Origin fragment to the settings element, which the radial and TP routines do
        ' not.
        LandPatrn.plbBld &= Add2XML_Origin()
        LandPatrn.plbBld &= Add2XML_DfltShp()
        LandPatrn.plbBld &= Add2XML_Pin1Shp()
        LandPatrn.plbBld &= Add2XML_CrnrRad()
        LandPatrn.plbBld &= Add2XML_AsyLnd()
        LandPatrn.plbBld &= "/>"
        LandPatrn.plbBld &= Add2XML_FabLvl()
        LandPatrn.plbBld &= Add2XML_Global()
        LandPatrn.plbBld &= "<" & BldId.RulePref
        LandPatrn.plbBld &= Add2XML_RuleDflt()
        LandPatrn.plbBld &= Add2XML_Silk2Pad()
        LandPatrn.plbBld &= "/>"

    End Sub

    ''' <summary>
    ''' Appends the fields named in the comment below, 17 values in all, because A, B and d2 each
    ''' write a min and a max.
    ''' </summary>
    Private Sub CompactTh_TOCyl()
        '<eCalcType>  <PinOrder> <eShowType> <ShowStr> <Pitch> <eSigPos> <SigTtl> <Polarized> <Angle> <A> <B> <d2> <H1> <K>
        LandPatrn.plbComp = ThisDoc.Calctype
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.PinOrder.ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.ShowType.ToString
        LandPatrn.plbComp &= Delim & CreateShowStr(ThisDoc.Comp.Pins)
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.Pitch).ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.SigPos.ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.SigTtl.ToString
        ' The Polarized flag is written as "1" or "0", not as Boolean text, so field 8 is always a
        ' digit.
        If ThisDoc.Comp.Misc.Polarized = True Then
            LandPatrn.plbComp &= Delim & "1"
        Else
            LandPatrn.plbComp &= Delim & "0"
        End If
        ' PolAngle is written as it stands, without mm2u, unlike the length fields around it.
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Misc.PolAngle.ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.A.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.A.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.B.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.B.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.d2.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.d2.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.K.min).ToString

        ' Uses the same settings and rule fragments, in the same order, as the TO-220 routine.
        LandPatrn.plbBld = "<" & BldId.StgPref
        LandPatrn.plbBld &= Add2XML_StgDflt()
        LandPatrn.plbBld &= Add2XML_Crnd()
        LandPatrn.plbBld &= Add2XML_XYrnd()
        LandPatrn.plbBld &= Add2XML_SmaskX()
        LandPatrn.plbBld &= Add2XML_SmaskY()
        LandPatrn.plbBld &= Add2XML_Origin()
        LandPatrn.plbBld &= Add2XML_DfltShp()
        LandPatrn.plbBld &= Add2XML_Pin1Shp()
        LandPatrn.plbBld &= Add2XML_CrnrRad()
        LandPatrn.plbBld &= Add2XML_AsyLnd()
        LandPatrn.plbBld &= "/>"
        LandPatrn.plbBld &= Add2XML_FabLvl()
        LandPatrn.plbBld &= Add2XML_Global()
        LandPatrn.plbBld &= "<" & BldId.RulePref
        LandPatrn.plbBld &= Add2XML_RuleDflt()
        LandPatrn.plbBld &= Add2XML_Silk2Pad()
        LandPatrn.plbBld &= "/>"

    End Sub
    ''' <summary>
    ''' Builds a three-field record: calc type, wire gauge and d2 nominal.
    ''' </summary>
    Private Sub CompactWire()
        LandPatrn.plbComp = ThisDoc.Calctype
        ' Any gauge of zero or below is written as "0"; for example, -3 becomes "0", so field two
        ' is never negative.
        If ThisDoc.Comp.Misc.WireGa > 0 Then
            LandPatrn.plbComp &= Delim & ThisDoc.Comp.Misc.WireGa.ToString
        Else
            LandPatrn.plbComp &= Delim & "0"
        End If
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.d2.nom).ToString

        ' Builds only the settings element plus FabLvl and Global, without Crnd or Pin1Shp; no
        ' rule element is appended at all.
        LandPatrn.plbBld = "<" & BldId.StgPref
        LandPatrn.plbBld &= Add2XML_StgDflt()
        LandPatrn.plbBld &= Add2XML_XYrnd()
        LandPatrn.plbBld &= Add2XML_SmaskX()
        LandPatrn.plbBld &= Add2XML_SmaskY()
        LandPatrn.plbBld &= Add2XML_DfltShp()
        LandPatrn.plbBld &= Add2XML_CrnrRad()
        LandPatrn.plbBld &= Add2XML_AsyLnd()
        LandPatrn.plbBld &= "/>"
        LandPatrn.plbBld &= Add2XML_FabLvl()
        LandPatrn.plbBld &= Add2XML_Global()

    End Sub

    ''' <summary>
    ''' Builds a 33-field record that opens with the value of CalcType. All dimensions are nominal
    ''' values, and the pin grid, two pattern groups and their flags follow the pin-display fields.
    ''' </summary>
    Private Sub CompactGeneric()
        LandPatrn.plbComp = CalcType
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Misc.MountStyle
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.PinOrder.ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.AlphaNum.ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.ShowType.ToString
        LandPatrn.plbComp &= Delim & CreateShowStr(ThisDoc.Comp.Pins)
        ' The grid is written as row count then row pitch, followed by column count then column
        ' pitch; each count is immediately followed by its spacing.
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.Row.ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.PitchRow).ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.Col.ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.PitchCol).ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.SigTtl.ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.W1.nom).ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.OsPin.ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.d2.nom).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.A.nom).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.B.nom).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.Ba.nom).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.Ab.nom).ToString
        ' Mpatrn leads a group of five M-prefixed dimensions closed by the MPlate flag. Kpatrn and
        ' six K-prefixed dimensions follow, ending the record at field 33.
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.Mpatrn.ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.MA.nom).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.MB.nom).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.M1a.nom).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.M1b.nom).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.Md.nom).ToString
        ' MPlate is written as "1" or "0", the same encoding the cylindrical routine uses for
        ' Polarized.
        If ThisDoc.Comp.Misc.MPlate Then
            LandPatrn.plbComp &= Delim & "1"
        Else
            LandPatrn.plbComp &= Delim & "0"
        End If
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.Kpatrn.ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.KA.nom).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.KB.nom).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.K1a.nom).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.K1b.nom).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.Kd1.nom).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.Kd2.nom).ToString

        ' Uses every settings fragment called anywhere in this module, plus MinG in the rule
        ' element, so its fragment list is the superset of the other routines' lists.
        LandPatrn.plbBld = "<" & BldId.StgPref
        LandPatrn.plbBld &= Add2XML_StgDflt()
        LandPatrn.plbBld &= Add2XML_Crnd()
        LandPatrn.plbBld &= Add2XML_XYrnd()
        LandPatrn.plbBld &= Add2XML_SmaskX()
        LandPatrn.plbBld &= Add2XML_SmaskY()
        LandPatrn.plbBld &= Add2XML_Origin()
        LandPatrn.plbBld &= Add2XML_DfltShp()
        LandPatrn.plbBld &= Add2XML_Pin1Shp()
        LandPatrn.plbBld &= Add2XML_CrnrRad()
        LandPatrn.plbBld &= Add2XML_AsyLnd()
        LandPatrn.plbBld &= "/>"
        LandPatrn.plbBld &= Add2XML_FabLvl()
        LandPatrn.plbBld &= Add2XML_Global()
        LandPatrn.plbBld &= "<" & BldId.RulePref
        LandPatrn.plbBld &= Add2XML_RuleDflt()
        LandPatrn.plbBld &= Add2XML_MinG()
        LandPatrn.plbBld &= Add2XML_Silk2Pad()
        LandPatrn.plbBld &= "/>"

    End Sub


End Module
