' Serializes the current document's package data into two strings on LandPatrn for the compact
' small-outline package types. plbComp gets a flat, Delim-separated record. It starts with the
' package type code and continues with pin settings and dimensions in an order fixed for each
' package type, so each field's meaning comes only from its position. plbBld then gets a build
' element, opened with "<" plus BldId.StgPref and closed with "/>", whose entries come from
' Add2XML_ helpers chosen partly by package type. Global settings and a rule element built the
' same way follow it, and all input is read from ThisDoc.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms
Imports LPCore.Utilities
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic

Partial Module Compact

#Region "Save Compact Packages"

    '--------------------------------------------------------------------------
    Private Sub CompactSO()

        ' Assigning rather than appending discards any earlier record, so each call rebuilds
        ' plbComp from scratch; if Calctype matches none of the cases below, the record holds only
        ' the type code.
        LandPatrn.plbComp = ThisDoc.Calctype

        ' Each branch appends Delim and then one value per field; lengths pass through mm2u before
        ' ToString, while pin settings are written with their own ToString. Field counts after the
        ' type code differ by type, for example 19 for CFP and SOT23, 21 for SO and SOT223, and 13
        ' for SOD.
        Select Case ThisDoc.Calctype
            ' CFP record: seven pin fields (Pin1Loc, PinOrder, ShowType, show string, pitch,
            ' SigPos, SigTtl), then min/max pairs for L1, T1, W1, A and B, then H1 max and K min,
            ' giving 7 + 10 + 2 = 19 fields after the type code.
            Case CompType.CFP

                '''<add a=pin1Loc
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.Pin1Loc.ToString

                '''<add a=pinorder
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.PinOrder.ToString

                '''<add a=showtype
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.ShowType.ToString

                '''<add a=show
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + CreateShowStr(ThisDoc.Comp.Pins)

                ' ''<add a=pitch 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.Pitch).ToString

                ' ''<add a=sigpos 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.SigPos.ToString

                ' ''<add a=sigttl 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.SigTtl.ToString

                ' ''<add a=L1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.L1.min).ToString
                ' Max is appended straight after min, so each ranged dimension takes two adjacent
                ' fields in min, max order; swapping them would shift the meaning of every later
                ' field.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.L1.max).ToString

                ' ''<add a=T1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
                ' T1 follows L1 in this record, so T1 min and max are fields 10 and 11 after the
                ' type code (seven pin fields plus the L1 pair come first).
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.T1.max).ToString

                ' ''<add a=W1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
                ' W1 max completes the third dimension pair and is field 13 after the type code in
                ' the CFP record.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W1.max).ToString

                ' ''<add a=A 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.A.min).ToString
                ' The A pair takes fields 14 and 15 in the CFP record.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.A.max).ToString

                ' ''<add a=B 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.B.min).ToString
                ' B max is field 17; only the maximum of H1 and only the minimum of K follow, each
                ' as a single field, closing the record at field 19.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.B.max).ToString

                ' ''<add a=H1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.H1.max).ToString

                ' ''<add a=K 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.K.min).ToString

            ' The SO record matches CFP up to W1, then inserts two tab fields before A, so A min
            ' moves from field 14 to field 16 and the record has 21 fields after the type code.
            Case CompType.SO
                '''<add a=pin1Loc
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.Pin1Loc.ToString

                '''<add a=pinorder
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.PinOrder.ToString

                '''<add a=showtype
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.ShowType.ToString

                '''<add a=show
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + CreateShowStr(ThisDoc.Comp.Pins)

                ' ''<add a=pitch 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.Pitch).ToString

                ' ''<add a=sigpos 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.SigPos.ToString

                ' ''<add a=sigttl 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.SigTtl.ToString

                ' ''<add a=L1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.L1.min).ToString
                ' L1 max is field 9 after the type code, the same position as in CFP.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.L1.max).ToString

                ' ''<add a=T1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
                ' The T1 pair takes fields 10 and 11 in the SO record.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.T1.max).ToString

                ' ''<add a=W1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
                ' W1 max is field 13; the two tab fields follow at 14 and 15.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W1.max).ToString

                ' Both branches write exactly two fields, so A, B, H1 and K keep the same
                ' positions whether or not the part has a thermal tab; without a tab both
                ' positions hold a literal "0". With a tab, only the maximum of TabT and of TabW
                ' is written.
                If ThisDoc.Comp.Misc.hasThermalTab Then
                    ' ''<add a=TabT 
                    LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                        + mm2u(ThisDoc.Comp.Dimens.TabT.max).ToString

                    ' ''<add a=TabW 
                    LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                        + mm2u(ThisDoc.Comp.Dimens.TabW.max).ToString
                Else
                    ' ''<add a=TabT 
                    LandPatrn.plbComp = LandPatrn.plbComp + Delim + "0"

                    ' ''<add a=TabW 
                    LandPatrn.plbComp = LandPatrn.plbComp + Delim + "0"
                End If

                ' ''<add a=A 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.A.min).ToString
                ' A takes fields 16 and 17 in the SO record, two places later than in CFP because
                ' of the tab fields.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.A.max).ToString

                ' ''<add a=B 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.B.min).ToString
                ' B max is field 19; H1 max and K min end the SO record at fields 20 and 21.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.B.max).ToString

                ' ''<add a=H1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.H1.max).ToString

                ' ''<add a=K 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.K.min).ToString

            ' The SOD record has no Pin1Loc, ordering, show or pitch fields. It starts with PinPol
            ' and then lists min/max pairs for L1, T1, W1, A and B, plus H1 max and K min, for 13
            ' fields after the type code.
            Case CompType.SOD
                '''<add a=pinpol
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.PinPol.ToString

                ' ''<add a=L1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.L1.min).ToString
                ' L1 max is field 3 after the type code, right after PinPol and L1 min.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.L1.max).ToString

                ' ''<add a=T1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
                ' The T1 pair takes fields 4 and 5 in the SOD record.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.T1.max).ToString

                ' ''<add a=W1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
                ' The W1 pair ends at field 7.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W1.max).ToString

                ' ''<add a=A 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.A.min).ToString
                ' The A pair takes fields 8 and 9.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.A.max).ToString

                ' ''<add a=B 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.B.min).ToString
                ' The B pair ends at field 11; H1 max and K min follow as fields 12 and 13, the
                ' last two.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.B.max).ToString

                ' ''<add a=H1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.H1.max).ToString

                ' ''<add a=K 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.K.min).ToString

            ' SOJ record: the seven pin fields, then the nominal value of A2 as one field, then
            ' L1, W1, A and B pairs and H1 max. It has no T1 or K fields, so it totals 7 + 1 + 8 +
            ' 1 = 17 fields after the type code.
            Case CompType.SOJ
                '''<add a=pin1Loc
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.Pin1Loc.ToString

                '''<add a=pinorder
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.PinOrder.ToString

                '''<add a=showtype
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.ShowType.ToString

                '''<add a=show
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + CreateShowStr(ThisDoc.Comp.Pins)

                ' ''<add a=pitch 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.Pitch).ToString

                ' ''<add a=sigpos 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.SigPos.ToString

                ' ''<add a=sigttl 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.SigTtl.ToString

                ' ''<add a=A2 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.A2.nom).ToString

                ' ''<add a=L1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.L1.min).ToString
                ' L1 max is field 10, because A2 nom takes field 8 and L1 min field 9.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.L1.max).ToString

                ' ''<add a=W1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
                ' W1 follows L1 directly at fields 11 and 12, because SOJ writes no T1.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W1.max).ToString

                ' ''<add a=A 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.A.min).ToString
                ' The A pair takes fields 13 and 14 in the SOJ record.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.A.max).ToString

                ' ''<add a=B 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.B.min).ToString
                ' B max is field 16 and H1 max is the last field, 17; no K minimum is written for
                ' SOJ.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.B.max).ToString

                ' ''<add a=H1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.H1.max).ToString

            ' The SON record is the only one with a flag before the pin fields. It also carries
            ' PullBack, a T2 pair and four tab fields, for 24 fields after the type code in all.
            Case CompType.SON
                ThisDoc.Calctype = CompType.SON

                ' The flag is "1" only when LeadShp equals 3 exactly; any other value, including
                ' 0, writes "0". It is field 1, so every SON pin field sits one place later than
                ' in CFP.
                If ThisDoc.Comp.Misc.LeadShp = 3 Then
                    ' ''<add a=halfleadflag 
                    LandPatrn.plbComp = LandPatrn.plbComp + Delim + "1"
                Else
                    ' ''<add a=halfleadflag 
                    LandPatrn.plbComp = LandPatrn.plbComp + Delim + "0"
                End If

                '''<add a=pin1Loc
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.Pin1Loc.ToString

                '''<add a=pinorder
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.PinOrder.ToString

                '''<add a=showtype
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.ShowType.ToString

                '''<add a=show
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + CreateShowStr(ThisDoc.Comp.Pins)

                ' ''<add a=pitch 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.Pitch).ToString

                ' ''<add a=sigpos 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.SigPos.ToString

                ' ''<add a=sigttl 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.SigTtl.ToString

                ' ''<add a=PullBack 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.PullBack).ToString

                ' ''<add a=T1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
                ' The PullBack dimension is field 9 and is written unconditionally, whatever
                ' Misc.PullBack holds; that flag only steers the build entries further down. T1
                ' then fills fields 10 and 11.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.T1.max).ToString

                ' ''<add a=T2 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.T2.min).ToString
                ' The T2 pair takes fields 12 and 13 in the SON record.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.T2.max).ToString

                ' ''<add a=W1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
                ' The W1 pair ends at field 15; the four tab fields follow at 16 through 19.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W1.max).ToString

                ' As in SO, both branches write the same number of fields, here four, so A always
                ' starts at field 20. With a tab, TabT and TabW use their maximum and TabF and
                ' TabR their nominal values; without one, all four are "0".
                If ThisDoc.Comp.Misc.hasThermalTab Then
                    ' ''<add a=TabT 
                    LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                        + mm2u(ThisDoc.Comp.Dimens.TabT.max).ToString

                    ' ''<add a=TabW 
                    LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                        + mm2u(ThisDoc.Comp.Dimens.TabW.max).ToString

                    ' ''<add a=TabF 
                    LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                        + mm2u(ThisDoc.Comp.Dimens.TabF.nom).ToString

                    ' ''<add a=TabR 
                    LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                        + mm2u(ThisDoc.Comp.Dimens.TabR.nom).ToString

                Else
                    ' ''<add a=TabT 
                    LandPatrn.plbComp = LandPatrn.plbComp + Delim + "0"

                    ' ''<add a=TabW 
                    LandPatrn.plbComp = LandPatrn.plbComp + Delim + "0"

                    ' ''<add a=TabF 
                    LandPatrn.plbComp = LandPatrn.plbComp + Delim + "0"

                    ' ''<add a=TabR 
                    LandPatrn.plbComp = LandPatrn.plbComp + Delim + "0"

                End If

                ' ''<add a=A 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.A.min).ToString
                ' The A pair takes fields 20 and 21 in the SON record.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.A.max).ToString

                ' ''<add a=B 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.B.min).ToString
                ' B max is field 23; H1 max closes the SON record at 24, with no K field.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.B.max).ToString

                ' ''<add a=H1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.H1.max).ToString

            ' SODFL record: PinPol, then min/max pairs for L1, T1, W1, T2 and W2, then A and B
            ' pairs and H1 max, for 16 fields after the type code with no K.
            Case CompType.SODFL

                ' ''<add a=pinpol 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.PinPol.ToString

                ' ''<add a=L1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.L1.min).ToString
                ' L1 max is field 3 after the type code.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.L1.max).ToString

                ' ''<add a=T1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
                ' The T1 pair takes fields 4 and 5.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.T1.max).ToString

                ' ''<add a=W1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
                ' The W1 pair ends at field 7; the T2 and W2 pairs come next, which the SOD record
                ' lacks.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W1.max).ToString

                ' ''<add a=T2 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.T2.min).ToString
                ' The T2 pair takes fields 8 and 9.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.T2.max).ToString

                ' ''<add a=W2 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W2.min).ToString
                ' The W2 pair takes fields 10 and 11.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W2.max).ToString

                ' ''<add a=A 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.A.min).ToString
                ' The A pair takes fields 12 and 13 in the SODFL record.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.A.max).ToString

                ' ''<add a=B 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.B.min).ToString
                ' The B pair ends at field 15; H1 max is field 16, the last.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.B.max).ToString

                ' ''<add a=H1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.H1.max).ToString

            ' SOTFL record: the seven pin fields, then L1, T1, W1, A and B pairs and H1 max, for
            ' 18 fields after the type code. It matches CFP except that no K minimum is appended.
            Case CompType.SOTFL
                '''<add a=pin1Loc
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.Pin1Loc.ToString

                '''<add a=PlbPinOrder
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.PinOrder.ToString

                '''<add a=PlbShowType
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.ShowType.ToString

                '''<add a=PlbShow
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + CreateShowStr(ThisDoc.Comp.Pins)

                ' ''<add a=pitch 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.Pitch).ToString

                ' ''<add a=sigpos 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.SigPos.ToString

                ' ''<add a=sigttl 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.SigTtl.ToString

                ' ''<add a=L1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.L1.min).ToString
                ' L1 max is field 9 after the type code.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.L1.max).ToString

                ' ''<add a=T1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
                ' The T1 pair takes fields 10 and 11.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.T1.max).ToString

                ' ''<add a=W1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
                ' The W1 pair ends at field 13.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W1.max).ToString

                ' ''<add a=A 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.A.min).ToString
                ' The A pair takes fields 14 and 15 in the SOTFL record.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.A.max).ToString

                ' ''<add a=B 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.B.min).ToString
                ' The B pair ends at field 17; H1 max at field 18 ends the record.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.B.max).ToString

                ' ''<add a=H1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.H1.max).ToString

            ' The SOT23 record writes the same fields in the same order as CFP, 19 after the type
            ' code, ending with K min.
            Case CompType.SOT23
                '''<add a=pin1Loc
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.Pin1Loc.ToString

                '''<add a=pinorder
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.PinOrder.ToString

                '''<add a=showtype
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.ShowType.ToString

                '''<add a=show
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + CreateShowStr(ThisDoc.Comp.Pins)

                ' ''<add a=pitch 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.Pitch).ToString

                ' ''<add a=sigpos 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.SigPos.ToString

                ' ''<add a=sigttl 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.SigTtl.ToString

                ' ''<add a=L1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.L1.min).ToString
                ' L1 max is field 9, as in CFP.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.L1.max).ToString

                ' ''<add a=T1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
                ' The T1 pair takes fields 10 and 11.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.T1.max).ToString

                ' ''<add a=W1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
                ' The W1 pair ends at field 13.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W1.max).ToString

                ' ''<add a=A 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.A.min).ToString
                ' The A pair takes fields 14 and 15.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.A.max).ToString

                ' ''<add a=B 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.B.min).ToString
                ' The B pair ends at field 17; H1 max and K min close the SOT23 record at 18 and
                ' 19.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.B.max).ToString

                ' ''<add a=H1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.H1.max).ToString

                ' ''<add a=K 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.K.min).ToString

            ' The SOT143 record has only four pin fields: Pin1Loc, PinPol, PinOrder and pitch,
            ' with no show type, show string, SigPos or SigTtl. Then come pairs for L1, T1, W1 and
            ' W2, A and B pairs, H1 max and K min, for 18 fields after the type code.
            Case CompType.SOT143
                '''<add a=PlbPin1Loc
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.Pin1Loc.ToString

                '''<add a=plbPinPol
                '-----special case use bad naming to add sign/polarity
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.PinPol.ToString

                '''<add a=PlbPinOrder
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.PinOrder.ToString

                ' ''<add a=pitch 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.Pitch).ToString

                ' ''<add a=L1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.L1.min).ToString
                ' L1 max is field 6, since only four pin fields come before L1.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.L1.max).ToString

                ' ''<add a=T1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
                ' The T1 pair takes fields 7 and 8.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.T1.max).ToString

                ' ''<add a=W1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
                ' The W1 pair takes fields 9 and 10.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W1.max).ToString

                ' ''<add a=W2 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W2.min).ToString
                ' The W2 pair takes fields 11 and 12.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W2.max).ToString

                ' ''<add a=A 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.A.min).ToString
                ' The A pair takes fields 13 and 14 in the SOT143 record.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.A.max).ToString

                ' ''<add a=B 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.B.min).ToString
                ' The B pair ends at field 16; H1 max and K min follow as fields 17 and 18.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.B.max).ToString

                ' ''<add a=H1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.H1.max).ToString

                ' ''<add a=K 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.K.min).ToString

            ' SOT223 record: the seven pin fields, then L1, T1, W1 and W2 pairs, A and B pairs, H1
            ' max and K min, for 21 fields after the type code. That matches the SO count, with
            ' the W2 pair at fields 14 and 15, where SO puts TabT and TabW.
            Case CompType.SOT223
                '''<add a=pin1Loc
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.Pin1Loc.ToString

                '''<add a=pinorder
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.PinOrder.ToString

                '''<add a=showtype
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.ShowType.ToString

                '''<add a=show
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + CreateShowStr(ThisDoc.Comp.Pins)

                ' ''<add a=pitch 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.Pitch).ToString

                ' ''<add a=sigpos 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.SigPos.ToString

                ' ''<add a=sigttl 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + ThisDoc.Comp.Pins.SigTtl.ToString

                ' ''<add a=L1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.L1.min).ToString
                ' L1 max is field 9 after the type code.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.L1.max).ToString

                ' ''<add a=T1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
                ' The T1 pair takes fields 10 and 11.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.T1.max).ToString

                ' ''<add a=W1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
                ' The W1 pair ends at field 13.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W1.max).ToString

                ' ''<add a=W2 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W2.min).ToString
                ' The W2 pair takes fields 14 and 15.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.W2.max).ToString

                ' ''<add a=A 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.A.min).ToString
                ' The A pair takes fields 16 and 17 in the SOT223 record.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.A.max).ToString

                ' ''<add a=B 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.B.min).ToString
                ' The B pair ends at field 19; H1 max at 20 and K min at 21 close the record.
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.B.max).ToString

                ' ''<add a=H1 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.H1.max).ToString

                ' ''<add a=K 
                LandPatrn.plbComp = LandPatrn.plbComp + Delim _
                                    + mm2u(ThisDoc.Comp.Dimens.K.min).ToString

        End Select

        ' ''''<build type=
        LandPatrn.plbBld = "<" + BldId.StgPref

        'add stage default
        LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_StgDflt()

        'add fab tolerance 
        Add2XML_FabTol()

        'add asy tolerance
        Add2XML_AsyTol()

        ''''<build type=crnd 
        LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_Crnd()

        ''''<build type=xyrnd       
        LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_XYrnd()

        ''''<build type=srmskx 
        LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_SmaskX()

        ''''<build type=smasky 
        LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_SmaskY()

        ''''<build type=pmaskcal 
        LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_PmaskCal()

        ''''<build type=pmaskx 
        LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_PmaskX()

        ''''<build type=pmasky 
        LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_PmaskY()

        ''''<build type=pmaskpct 
        LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_PmaskPct()

        ' The build element opened with "<" plus BldId.StgPref already holds the stage default,
        ' corner and XY rounding, and mask and paste entries in fixed order. This Select, keyed on
        ' CalcType, adds the shape entries.
        Select Case CalcType
            ' Default, pin-1 and terminal shape entries are appended in that order only for these
            ' eight types; SOT223, SODFL and any other value fall to Case Else and skip all three.
            Case CompType.CFP, CompType.SO, CompType.SOD,
                CompType.SOJ, CompType.SON,
                CompType.SOT23, CompType.SOT143, CompType.SOTFL
                ' cases that have pin1 shape

                ''''<build type=DfltShp 
                LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_DfltShp()

                ''''<build type=Pin1Shp 
                LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_Pin1Shp()

                ''''<build type=PttShp 
                LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_TrmShp()
            ' No shape entries are added here; the build goes straight on to corner radius, land,
            ' environment and CYX entries.
            Case Else
                '''do nothing
        End Select

        ''''<build type=CrnrRad 
        LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_CrnrRad()


        ''''<build type=AsyLnd 
        LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_AsyLnd()

        ''''<build type=iev 
        LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_iEnv()

        ''''<build type=cyx 
        LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_CYX()


        ' For SON with Misc.PullBack set, a single Ppy entry replaces the toe, heel and side
        ' entries. Every other case, including SON without pullback, appends Toe, Heel and Side in
        ' that order. VB's And evaluates both operands, so Misc.PullBack is read even for other
        ' types.
        If (ThisDoc.Calctype = CompType.SON And ThisDoc.Comp.Misc.PullBack) Then
            ''''<build type=ppy 
            LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_Ppy()
        Else
            ''''<build type=itol 
            LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_Toe()

            ''''<build type=iauc 
            LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_Heel()

            ''''<build type=ilol 
            LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_Side()
        End If

        '''close build
        LandPatrn.plbBld = LandPatrn.plbBld + "/>"

        'add global user settings
        LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_Global()

        ''''<rule type= no underfill, hole to hole
        LandPatrn.plbBld = LandPatrn.plbBld + "<" + BldId.RulePref

        'add rule default
        LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_RuleDflt()

        'add min gap rule
        LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_MinG()

        ' By now the build element has been closed with "/>", global settings have been appended
        ' after it, and a rule element has been opened with "<" plus BldId.RulePref holding the
        ' default and minimum-gap entries. The tab gap entry depends only on hasThermalTab and is
        ' checked for every type, not just SO and SON, whose records carry tab fields.
        If ThisDoc.Comp.Misc.hasThermalTab Then
            'add min gap tab rule
            LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_MinGt()
        End If

        'add silk to pad rule
        LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_Silk2Pad()

        'add web hole to pad
        LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_Web()

        ' The silk-to-pad and web entries come before this; the terminal attack entry, when
        ' written, is the last one before the rule element's closing "/>".
        Select Case ThisDoc.Calctype
            ' This list differs from the shape list above. SOT223 gets this entry but no shape
            ' entries, SOJ, SON and SOTFL get shapes but not this entry, and SODFL gets neither.
            Case CompType.CFP, CompType.SO, CompType.SOD,
                CompType.SOT23, CompType.SOT143, CompType.SOT223
                'add trc atk rule
                LandPatrn.plbBld = LandPatrn.plbBld + Add2XML_TrmAtK()
            ' Types not listed get no terminal attack entry, and the rule element closes right
            ' after the web entry.
            Case Else
                '''do nothing
        End Select

        'close rule
        LandPatrn.plbBld = LandPatrn.plbBld + "/>"

    End Sub

#End Region


End Module
