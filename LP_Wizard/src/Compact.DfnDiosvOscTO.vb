' Serialises the current document's component into two strings on LandPatrn, one routine per
' package family (DFN, DIOSV, oscillator/high-speed connector, TO). plbComp is a Delim-separated
' list that starts with ThisDoc.Calctype, followed by pin settings and dimensions, with each
' dimension passed through mm2u. plbBld is built from two self-closing elements, opened with
' BldId.StgPref and BldId.RulePref, with Add2XML_Global output between them and Add2XML_ fragments
' filling each open tag. Each routine assigns both fields rather than appending, so only the last
' routine called leaves its output. plbComp carries no field names, so position alone identifies
' each value, and every field's slot depends on all the fields before it.
Partial Module Compact

#Region "DFN"
    ''' <summary>
    ''' Compact DFN format
    ''' </summary>
    Private Sub CompactDFN()

        ' Plain assignment discards any earlier content, so running this twice does not duplicate
        ' fields.
        LandPatrn.plbComp = ThisDoc.Calctype

        ' DFN opens with the pin 1 location after Calctype, as TO does, where DIOSV writes a land
        ' prefix instead.
        LandPatrn.plbComp += Delim & ThisDoc.Comp.Pins.Pin1Loc.ToString
        LandPatrn.plbComp += Delim & ThisDoc.Comp.Pins.PinOrder.ToString
        ' Dimensions go through mm2u before ToString, while pin settings such as Pin1Loc, PinOrder
        ' and SigPos are written as they stand.
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.Pitch).ToString
        ' SigPos has no ToString, but VB's & operator converts it to text anyway, so the output
        ' matches the other routines.
        LandPatrn.plbComp += Delim & ThisDoc.Comp.Pins.SigPos
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.A.min).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.A.max).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.B.min).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.B.max).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T1.max).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W1.max).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T2.min).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T2.max).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W2.min).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W2.max).ToString
        ' The S1 and TC slots are mutually exclusive but both always present, so later positions
        ' never move. With S1.nom = 0 the pair becomes "0" then mm2u(TC.nom); otherwise it is
        ' mm2u(S1.nom) then "0". The test uses raw S1.nom before conversion, and in total the DFN
        ' string holds Calctype plus 19 fields.
        If ThisDoc.Comp.Dimens.S1.nom = 0 Then
            LandPatrn.plbComp += Delim & "0"
            LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.TC.nom).ToString
        Else
            LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.S1.nom).ToString
            LandPatrn.plbComp += Delim & "0"
        End If

        ' Opens the settings element. Every Add2XML_ result appended below lands inside this tag
        ' until the closing "/>".
        LandPatrn.plbBld = "<" & BldId.StgPref

        LandPatrn.plbBld += Add2XML_StgDflt()

        ' These two are called without using a return value, unlike their neighbours, so nothing
        ' they produce is concatenated into plbBld here. All four routines call them at this same
        ' point.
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
        ' DFN ends the settings element with Ppy, where the other three routines use Toe, Heel and
        ' Side instead.
        LandPatrn.plbBld += Add2XML_Ppy()
        LandPatrn.plbBld += "/>"

        ' Global output sits between the closed settings element and the rule element, not inside
        ' either tag.
        LandPatrn.plbBld += Add2XML_Global()

        ' Opens the second element, which holds rule fragments and is closed by the following
        ' "/>".
        LandPatrn.plbBld += "<" & BldId.RulePref

        LandPatrn.plbBld += Add2XML_RuleDflt()
        LandPatrn.plbBld += Add2XML_MinG()
        LandPatrn.plbBld += Add2XML_Silk2Pad()
        ' DFN and DIOSV end their rules with Web, while the oscillator and TO routines also append
        ' TrmAtK.
        LandPatrn.plbBld += Add2XML_Web()
        LandPatrn.plbBld += "/>"

    End Sub
#End Region

#Region "DIOSV"
    ''' <summary>
    ''' Compact DIOSV format
    ''' </summary>
    Private Sub CompactDIOSV()
        ' Compact SO Diode Land Pattern String
        ' Element 1 - Device Prefix
        ' 2 - Pin Order
        ' 3 - Pitch
        ' 4 - Signal Pin Position
        ' 5 - L1 Min
        ' 6 - L1 Max
        ' 7 - L2 Min
        ' 8 - L2 Max
        ' 9 - T1 Min
        ' 10 - T1 Max
        ' 11 - W1 Min
        ' 12 - W1 Max
        ' 13 - H1 Max

        LandPatrn.plbComp = ThisDoc.Calctype

        ' The second field here is the land prefix text, and no Pin1Loc is written for this
        ' format.
        LandPatrn.plbComp += Delim & ThisDoc.Comp.LandPrefix
        LandPatrn.plbComp += Delim & ThisDoc.Comp.Pins.PinOrder.ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.Pitch).ToString
        LandPatrn.plbComp += Delim & ThisDoc.Comp.Pins.SigPos
        ' L1 and L2 min/max pairs occupy the slots where DFN writes A and B.
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L1.min).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L1.max).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L2.min).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L2.max).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T1.max).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W1.max).ToString
        ' DIOSV has no conditional fields, so its string always holds Calctype plus 13 values,
        ' ending with H1 max.
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString
        ' Begin XML portion of string

        LandPatrn.plbBld = "<" & BldId.StgPref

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
        ' The settings sequence matches DFN's up to CYX, then ends with Toe, Heel and Side instead
        ' of Ppy.
        LandPatrn.plbBld += Add2XML_Toe()
        LandPatrn.plbBld += Add2XML_Heel()
        LandPatrn.plbBld += Add2XML_Side()
        LandPatrn.plbBld += "/>"

        LandPatrn.plbBld += Add2XML_Global()

        LandPatrn.plbBld += "<" & BldId.RulePref

        LandPatrn.plbBld += Add2XML_RuleDflt()
        LandPatrn.plbBld += Add2XML_MinG()
        LandPatrn.plbBld += Add2XML_Silk2Pad()
        ' No TrmAtK follows, so the DIOSV rule element has the same four fragments as DFN's.
        LandPatrn.plbBld += Add2XML_Web()
        LandPatrn.plbBld += "/>"
    End Sub
#End Region

#Region "OscHiSp"
    ''' <summary>
    ''' Compact OSC and HISP format
    ''' </summary>
    Private Sub CompactOsc()
        ' Compact String Oscillator & High Speed Connector Land Pattern String
        ' Element 1 - Device Prefix
        ' 2 - Body Style
        ' 3 - Pin 1 Location
        ' 4 - Pin Order
        ' Begin Non-Vendor Type Section 
        ' 5 - Pitch
        ' 6 - Signal pin position
        ' 7 - L1 Min
        ' 8 - L1 Max
        ' 9 - TC - Pin to Center Terminal(toe to heel)
        ' 10 - W1 Min
        ' 11 - W1 Max
        ' Begin Vendor Type Section
        ' 5 - L1 Min
        ' 6 - L1 Max
        ' 7 - S1 Min
        ' 8 - S1 Max
        ' 9 - L2 Min
        ' 10 - L2 Max
        ' 11 - S2 Min
        ' 12 - S2 Max
        ' End BodyType Section

        ' Remaining set common to both Vendor and NV formats

        ' 13 - H1 Max

        LandPatrn.plbComp = ThisDoc.Calctype

        ' BodyStyle is written ahead of the dimensions whose layout depends on it, so the string
        ' records which branch produced it.
        LandPatrn.plbComp += Delim & ThisDoc.Comp.Misc.BodyStyle.ToString
        LandPatrn.plbComp += Delim & ThisDoc.Comp.Pins.Pin1Loc.ToString
        LandPatrn.plbComp += Delim & ThisDoc.Comp.Pins.PinOrder.ToString

        ' The branch fixes the field count. Styles 0 and 4 add 8 values, for Calctype plus 12 in
        ' total with H1. Style 1 adds 10, for 14 in total. Any other style adds 11, for 15 in
        ' total.
        Select Case ThisDoc.Comp.Misc.BodyStyle
            Case 0, 4 ' Legacy styles.
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L1.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L1.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.S1.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.S1.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L2.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L2.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.S2.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.S2.max).ToString

            ' Unlike the legacy branch, this one writes pitch and signal position first, then L1,
            ' L2, T1 and W1 min/max pairs.
            Case 1 ' NonVendor style with offset pins
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.Pitch).ToString
                LandPatrn.plbComp += Delim & ThisDoc.Comp.Pins.SigPos.ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L1.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L1.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L2.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L2.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T1.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W1.max).ToString

            ' Every value other than 0, 1 and 4 lands here, including values with no named style.
            Case Else ' Must be standard NonVendor
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.Pitch).ToString
                LandPatrn.plbComp += Delim & ThisDoc.Comp.Pins.SigPos.ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L1.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L1.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.TC.nom).ToString ' Pin to center or toe to heel (ie, across the device)
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W1.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.A.min).ToString 'Added for Model B in rev1:
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.A.max).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.B.min).ToString
                LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.B.max).ToString

        End Select

        ' H1 -  Height of Body
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString

        ' Begin XML portion of string

        LandPatrn.plbBld = "<" & BldId.StgPref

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
        ' The condition holds for exactly the styles the Case Else and Case 1 branches cover. So
        ' with BodyStyle 4 the AsyLnd fragment is left out, while with 1 or 2 it is included. Both
        ' operands of And are simple comparisons, so its non-short-circuit evaluation changes
        ' nothing.
        If ((ThisDoc.Comp.Misc.BodyStyle <> 0) And (ThisDoc.Comp.Misc.BodyStyle <> 4)) Then 'Not Legacy style use new format with overlap
            LandPatrn.plbBld += Add2XML_AsyLnd()
        End If
        LandPatrn.plbBld += Add2XML_iEnv()
        LandPatrn.plbBld += Add2XML_CYX()
        ' Toe, Heel and Side follow CYX here, as in DIOSV and TO.
        LandPatrn.plbBld += Add2XML_Toe()
        LandPatrn.plbBld += Add2XML_Heel()
        LandPatrn.plbBld += Add2XML_Side()
        LandPatrn.plbBld += "/>"

        LandPatrn.plbBld += Add2XML_Global()

        LandPatrn.plbBld += "<" & BldId.RulePref

        LandPatrn.plbBld += Add2XML_RuleDflt()
        LandPatrn.plbBld += Add2XML_MinG()
        LandPatrn.plbBld += Add2XML_Silk2Pad()
        LandPatrn.plbBld += Add2XML_Web()
        ' TrmAtK is the last rule fragment, appended after Web only in this routine and CompactTO.
        LandPatrn.plbBld += Add2XML_TrmAtK()
        LandPatrn.plbBld += "/>"

    End Sub
#End Region

#Region "TO"
    ''' <summary>
    ''' Compact TO format
    ''' </summary>
    Private Sub CompactTO()
        ' Compact SO/TO Land Pattern String
        ' Element 1 - Pin 1 Location
        ' 2 - Pin Order
        ' 3 - Show Type
        ' 4 - Max Pins   .. Required for showtype string.
        ' 5 - Pitch
        ' 6 - Signal pin position
        ' 7 - Signal Pin Total  For ShowTypes D,1,2,3,4,L
        ' 8 - L1 Min
        ' 9 - L1 Max
        ' 10 - T1 Min
        ' 11 - T1 Max
        ' 12 - W1 Min
        ' 13 - W1 Max
        ' 14 - T2 Min
        ' 15 - T2 Max
        ' 16 - W2 Min
        ' 17 - W2 Max
        ' 18 - T3 Min
        ' 19 - A - A Dimension, Min
        ' 20 - A - A Dimension, Max
        ' 21 - B - B Dimension for single row type
        ' 22 - B - B Dimension for single row type
        ' 23 - H1 - Height of body
        LandPatrn.plbComp = ThisDoc.Calctype

        ' TO writes Pin1Loc, PinOrder and ShowType as three separate fields before the show
        ' string.
        LandPatrn.plbComp += Delim & ThisDoc.Comp.Pins.Pin1Loc.ToString
        LandPatrn.plbComp += Delim & ThisDoc.Comp.Pins.PinOrder.ToString
        LandPatrn.plbComp += Delim & ThisDoc.Comp.Pins.ShowType.ToString
        ' CreateShowStr gets the whole Pins object and its text becomes a single field, so it must
        ' not contain Delim or every later position would shift.
        LandPatrn.plbComp += Delim & CreateShowStr(ThisDoc.Comp.Pins)
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.Pitch).ToString
        LandPatrn.plbComp += Delim & ThisDoc.Comp.Pins.SigPos.ToString
        ' SigTtl is written only by this format, directly after the signal position.
        LandPatrn.plbComp += Delim & ThisDoc.Comp.Pins.SigTtl.ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L1.min).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.L1.max).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T1.max).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W1.max).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T2.min).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T2.max).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W2.min).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.W2.max).ToString
        ' Only the minimum of T3 is written, so T3 takes a single slot between W2 max and A min.
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.T3.min).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.A.min).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.A.max).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.B.min).ToString
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.B.max).ToString
        ' H1 max closes the list, giving Calctype plus 23 fields, a count that does not vary with
        ' the data.
        LandPatrn.plbComp += Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString

        ' Begin XML portion of string

        LandPatrn.plbBld = "<" & BldId.StgPref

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
        ' AsyLnd is appended unconditionally here, unlike the body-style test in CompactOsc.
        LandPatrn.plbBld += Add2XML_AsyLnd()
        LandPatrn.plbBld += Add2XML_iEnv()
        LandPatrn.plbBld += Add2XML_CYX()
        LandPatrn.plbBld += Add2XML_Toe()
        LandPatrn.plbBld += Add2XML_Heel()
        LandPatrn.plbBld += Add2XML_Side()
        LandPatrn.plbBld += "/>"

        LandPatrn.plbBld += Add2XML_Global()

        LandPatrn.plbBld += "<" & BldId.RulePref

        LandPatrn.plbBld += Add2XML_RuleDflt()
        LandPatrn.plbBld += Add2XML_MinG()
        LandPatrn.plbBld += Add2XML_Silk2Pad()
        LandPatrn.plbBld += Add2XML_Web()
        ' As in CompactOsc, TrmAtK follows Web as the last rule fragment.
        LandPatrn.plbBld += Add2XML_TrmAtK()
        LandPatrn.plbBld += "/>"
    End Sub
#End Region

End Module
