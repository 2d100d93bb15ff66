' Serializes the current document's component into two strings on LandPatrn, one pair of routines
' per family of component types. The first string, plbComp, starts with the calculation type and
' then lists delimiter-separated dimension values, each passed through mm2u, in an order fixed per
' type. The second string, plbBld, is assembled as markup: a settings element whose attributes
' come from the Add2XML_ helpers, then the Global output, then a rule element. Both routines share
' the same plbBld sequence and differ only in how plbComp is laid out.
Imports LPCore.Data.Structures

Partial Module Compact

    ' Delimiter

#Region "CompactCHP_MLx_ (MOLDED, CHIP)"

    ''' <summary>
    ''' Fills plbComp and plbBld for the CHP, MLD and MLF types. The number and position of fields
    ''' in plbComp depend on Calctype, so any reader of the string must branch on its first field.
    ''' </summary>
    Private Sub CompactCHP_MLF_MLD()

        ' Assigning rather than appending discards any earlier contents, so the calculation type
        ' is always the first field.
        LandPatrn.plbComp = ThisDoc.Calctype

        LandPatrn.plbComp += Delim & ThisDoc.Comp.LandPrefix
        LandPatrn.plbComp += Delim & ThisDoc.Comp.Pins.PinPol.ToString

        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L1.min).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L1.max).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T1.max).ToString

        ' T2 is placed differently per type: for CHP it sits directly after T1 and before W1,
        ' while for MLD it comes after W1.
        If ThisDoc.Calctype = CompType.CHP Then
            LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T2.min).ToString
            LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T2.max).ToString
        End If

        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W1.max).ToString

        If ThisDoc.Calctype = CompType.MLD Then
            LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T2.min).ToString
            LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T2.max).ToString
            LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W2.min).ToString
            LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W2.max).ToString
            LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.B.min).ToString
            LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.B.max).ToString
        End If

        ' H1 max is written for CHP and MLD but not MLF. Tracing the branches gives 9 fields for
        ' MLF, 12 for CHP and 16 for MLD, counting Calctype.
        If ThisDoc.Calctype <> CompType.MLF Then
            LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString
        End If

        ' ---- Build XML Data

        LandPatrn.plbBld = "<" & BldId.StgPref

        ' Every attribute helper must be appended before the closing "/>" below, or its text would
        ' fall outside the settings element.
        LandPatrn.plbBld += Add2XML_StgDflt()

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

        LandPatrn.plbBld += Add2XML_CrnrRad()

        LandPatrn.plbBld += Add2XML_AsyLnd()

        LandPatrn.plbBld += Add2XML_iEnv()


        LandPatrn.plbBld += Add2XML_CYX()

        LandPatrn.plbBld += Add2XML_Toe()
        LandPatrn.plbBld += Add2XML_Heel()
        LandPatrn.plbBld += Add2XML_Side()

        LandPatrn.plbBld += "/>"

        ' Global is appended after the settings element has been closed, so its text does not
        ' become attributes of that element.
        LandPatrn.plbBld += Add2XML_Global()

        ' ------------ 

        LandPatrn.plbBld += "<" & BldId.RulePref

        ' The rule element gets its own opening prefix and is closed separately at the end.
        LandPatrn.plbBld += Add2XML_RuleDflt()

        LandPatrn.plbBld += Add2XML_MinG()

        LandPatrn.plbBld += Add2XML_Silk2Pad()

        LandPatrn.plbBld += Add2XML_Web()

        LandPatrn.plbBld += "/>"

    End Sub

#End Region

#Region "CompactCAE_XTL (CAPACITOR, XTALOSCILLATOR)"


    ''' <summary>
    ''' Fills plbComp and plbBld for the CAE and XTL types, using Check flags to decide which
    ''' optional dimensions carry real values.
    ''' </summary>
    Private Sub CompactCAE_XTL()

        LandPatrn.plbComp = ThisDoc.Calctype

        ' Pinmask with Maximum Size Component
        If Check.L1 Then
            LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L1.min).ToString
            LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L1.max).ToString
        Else
            ' Writing two zeros when a dimension is unchecked keeps every later field at the same
            ' position. The same applies to S1 and T1 below.
            LandPatrn.plbComp += Delim & "0"
            LandPatrn.plbComp += Delim & "0"
        End If

        If Check.S1 Then
            LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.S1.min).ToString
            LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.S1.max).ToString
        Else
            LandPatrn.plbComp += Delim & "0"
            LandPatrn.plbComp += Delim & "0"
        End If

        If Check.T1 Then
            LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
            LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T1.max).ToString
        Else
            LandPatrn.plbComp += Delim & "0"
            LandPatrn.plbComp += Delim & "0"
        End If

        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W1.max).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.A.min).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.A.max).ToString

        ' Only XTL adds the B pair after A, so XTL output has two more fields than CAE output.
        If ThisDoc.Calctype = CompType.XTL Then
            LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.B.min).ToString
            LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.B.max).ToString
        End If

        ' H1 max is written for both types. CAE therefore yields 12 fields and XTL yields 14,
        ' counting Calctype.
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString

        ' ---- Build XML Data

        LandPatrn.plbBld = "<" & BldId.StgPref

        ' From here on the markup is built in the same order as in CompactCHP_MLF_MLD, so changes
        ' to that order should be made in both routines.
        LandPatrn.plbBld += Add2XML_StgDflt()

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

        LandPatrn.plbBld += Add2XML_CrnrRad()

        LandPatrn.plbBld += Add2XML_AsyLnd()

        LandPatrn.plbBld += Add2XML_iEnv()


        LandPatrn.plbBld += Add2XML_CYX()

        LandPatrn.plbBld += Add2XML_Toe()
        LandPatrn.plbBld += Add2XML_Heel()
        LandPatrn.plbBld += Add2XML_Side()

        LandPatrn.plbBld += "/>"

        LandPatrn.plbBld += Add2XML_Global()

        ' ------------ 

        LandPatrn.plbBld += "<" & BldId.RulePref

        LandPatrn.plbBld += Add2XML_RuleDflt()

        LandPatrn.plbBld += Add2XML_MinG()

        LandPatrn.plbBld += Add2XML_Silk2Pad()

        LandPatrn.plbBld += Add2XML_Web()

        LandPatrn.plbBld += "/>"

    End Sub
#End Region

End Module
