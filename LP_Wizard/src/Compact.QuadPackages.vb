' Builds two strings for a quad-sided package and stores them on LandPatrn: plbComp, a record of
' the part's kind, pin layout and dimensions joined by Delim, and plbBld, two XML-style elements
' of build settings and rules. The fields in the record, and their order, depend on
' ThisDoc.Calctype, so any code that reads the string back must follow the same branches.
' Dimensions pass through mm2u before they are written. The build string is put together from
' Add2XML_ helpers called in a fixed order, with some of them included only for certain package
' types or options.
Partial Module Compact

    Private Sub CompactQuad()
        ' describe the component based on its calting  type
        LandPatrn.plbComp = ThisDoc.Calctype
        If ThisDoc.Calctype = CompType.QFN Then
            ' QFN only: a one-character flag that is "1" when LeadShp is exactly 3 and "0" for any
            ' other value, e.g. LeadShp 2 gives type, Delim, "0".
            If ThisDoc.Comp.Misc.LeadShp = 3 Then
                LandPatrn.plbComp += Delim & "1"
            Else
                LandPatrn.plbComp += Delim & "0"
            End If
        End If
        ' Pin description fields are written for every type in this order: Pin1Loc, PinOrder,
        ' ShowType, then the string from CreateShowStr.
        LandPatrn.plbComp += Delim & ThisDoc.Comp.Pins.Pin1Loc.ToString
        LandPatrn.plbComp += Delim & ThisDoc.Comp.Pins.PinOrder.ToString
        LandPatrn.plbComp += Delim & ThisDoc.Comp.Pins.ShowType.ToString
        LandPatrn.plbComp += Delim & CreateShowStr(ThisDoc.Comp.Pins)
        ' Only QFP records get this fiducial flag field, so from here on a QFP record is one field
        ' longer than the others.
        If ThisDoc.Calctype = CompType.QFP Then
            LandPatrn.plbComp += Delim
            If ThisDoc.Comp.Misc.Fid Then
                LandPatrn.plbComp += "1"
            Else
                LandPatrn.plbComp += "0"
            End If
        End If
        ' Pitch is converted with mm2u, but the pin values A, B and SigTtl are written
        ' unconverted.
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.Pitch).ToString
        LandPatrn.plbComp += Delim & ThisDoc.Comp.Pins.A.ToString
        LandPatrn.plbComp += Delim & ThisDoc.Comp.Pins.B.ToString
        LandPatrn.plbComp += Delim & ThisDoc.Comp.Pins.SigTtl.ToString
        ' describe the extents of the component
        Select Case ThisDoc.Calctype
            ' LCC appends eleven extent fields, ending with the H1 maximum; a Calctype that
            ' matches no Case, such as CFP, appends no extent fields at all.
            Case CompType.LCC
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L1.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L1.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L2.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L2.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T1.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W1.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T2.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T2.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString
            Case CompType.PLC
                ' PLC starts with the nominal A2 and B2 values, then min/max pairs, thirteen
                ' fields in all.
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.A2.nom).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.B2.nom).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L1.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L1.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L2.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L2.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W1.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.A.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.A.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.B.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.B.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString
            ' CQFP and QFP share these lead fields; QFP then adds two tab fields, so CQFP ends
            ' with 14 extent fields and QFP with 16.
            Case CompType.CQFP, CompType.QFP
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L1.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L1.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L2.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L2.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T1.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W1.max).ToString
                If ThisDoc.Calctype = CompType.QFP Then
                    ' With no thermal tab, "0" is written for each tab field, so a QFP record has
                    ' the same number of fields either way.
                    If ThisDoc.Comp.Misc.hasThermalTab Then
                        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.TabT.max).ToString
                        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.TabW.max).ToString
                    Else
                        LandPatrn.plbComp += Delim & "0"
                        LandPatrn.plbComp += Delim & "0"
                    End If
                End If
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.A.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.A.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.B.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.B.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString
                If ThisDoc.Calctype <> CompType.PLC Then
                    LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.K.min).ToString
                End If
            Case CompType.QFN
                ' The pullback field is always present: the converted PullBack dimension when the
                ' option is set, otherwise "0".
                LandPatrn.plbComp += Delim
                If ThisDoc.Comp.Misc.PullBack Then
                    LandPatrn.plbComp += mm2u(ThisDoc.Comp.Dimens.PullBack).ToString
                Else
                    LandPatrn.plbComp += "0"
                End If
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T1.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T2.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T2.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W1.max).ToString
                ' Four tab fields or four zeros, so every QFN record carries 16 extent fields
                ' whether or not it has a tab.
                If ThisDoc.Comp.Misc.hasThermalTab Then
                    LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.TabT.max).ToString
                    LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.TabW.max).ToString
                    LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.TabF.nom).ToString
                    LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.TabR.nom).ToString
                Else
                    LandPatrn.plbComp += Delim & "0"
                    LandPatrn.plbComp += Delim & "0"
                    LandPatrn.plbComp += Delim & "0"
                    LandPatrn.plbComp += Delim & "0"
                End If
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.A.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.A.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.B.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.B.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString
        End Select
        ' Also a plain assignment; this opens the settings element, each helper below returns a
        ' fragment appended in call order, and the element is closed at the "/>" after the
        ' toe/heel/side choice.
        LandPatrn.plbBld = "<" & BldId.StgPref
        LandPatrn.plbBld += Add2XML_StgDflt()
        ' Nothing from these two calls is added to plbBld directly; they run at this point, after
        ' the defaults and before the rounding settings.
        Add2XML_FabTol()
        Add2XML_AsyTol()
        LandPatrn.plbBld += Add2XML_Crnd()
        LandPatrn.plbBld += Add2XML_XYrnd()
        LandPatrn.plbBld += Add2XML_SmaskX()
        LandPatrn.plbBld += Add2XML_SmaskY()
        LandPatrn.plbBld += Add2XML_PmaskCal()
        LandPatrn.plbBld += Add2XML_PmaskX()
        LandPatrn.plbBld += Add2XML_PmaskY()
        LandPatrn.plbBld += Add2XML_PmaskPct()
        LandPatrn.plbBld += Add2XML_DfltShp()
        LandPatrn.plbBld += Add2XML_Pin1Shp()
        LandPatrn.plbBld += Add2XML_TrmShp()
        LandPatrn.plbBld += Add2XML_CrnrRad()
        LandPatrn.plbBld += Add2XML_AsyLnd()
        LandPatrn.plbBld += Add2XML_iEnv()
        LandPatrn.plbBld += Add2XML_CYX()
        ' QFN with pullback takes the Ppy fragment in place of the three toe/heel/side fragments;
        ' every other case, including QFN without pullback, gets all three.
        If ThisDoc.Calctype = CompType.QFN And ThisDoc.Comp.Misc.PullBack Then
            LandPatrn.plbBld += Add2XML_Ppy()
        Else
            LandPatrn.plbBld += Add2XML_Toe()
            LandPatrn.plbBld += Add2XML_Heel()
            LandPatrn.plbBld += Add2XML_Side()
        End If

        LandPatrn.plbBld += "/>"

        ' The global fragment sits between the settings element and the rules element.
        LandPatrn.plbBld += Add2XML_Global()
        LandPatrn.plbBld += "<" & BldId.RulePref
        LandPatrn.plbBld += Add2XML_RuleDflt()
        LandPatrn.plbBld += Add2XML_MinG()
        ' The extra gap rule is added for any package type whose part has a thermal tab.
        If ThisDoc.Comp.Misc.hasThermalTab Then
            LandPatrn.plbBld += Add2XML_MinGt()
        End If
        LandPatrn.plbBld += Add2XML_Silk2Pad()
        LandPatrn.plbBld += Add2XML_Web()
        ' Only QFP, CQFP and CFP get the TrmAtK rule; LCC, PLC and QFN rule elements omit it.
        If ThisDoc.Calctype = CompType.QFP Or ThisDoc.Calctype = CompType.CQFP Or ThisDoc.Calctype = CompType.CFP Then
            LandPatrn.plbBld += Add2XML_TrmAtK()
        End If
        ' Closes the rules element, which ends plbBld.
        LandPatrn.plbBld += "/>"
    End Sub
End Module
