' Serializes the current component held in ThisDoc into two strings on the shared LandPatrn
' object, with one Sub per package family. The first string, plbComp, is a Delim-separated record
' that starts with the calc type, followed by that family's pin and dimension fields in a fixed
' order. The second, plbBld, is an XML-like fragment. It holds a settings element that opens with
' "<" & BldId.StgPref and closes with "/>", then the fab-level and global parts, and for most
' families a rule element. Each Sub starts both strings with a plain assignment, so whichever Sub
' runs last decides their content. A reader of plbComp must take fields in the same order they are
' appended here.
Option Strict Off
Option Explicit On

Imports LPCore.LibCmd
Imports LPCore.Data
Imports LPCore.Structures

Partial Module Compact
#Region "Variables"
#End Region

#Region "Compact Formats"
    ''' <summary>
    ''' Axial record, zero-based: 0 calc type, 1 land prefix, 2 body style, 3 mount style, 4 pin
    ''' polarity, 5-6 L1 range, 7-8 body size range, 9-10 lead d2 range, 11 H1 max, 12 M min, 13 h2
    ''' max. That makes fourteen fields for either body style.
    ''' </summary>
    Private Sub CompactAxial()
        ' Using = rather than &= throws away whatever an earlier call left in plbComp, so the
        ' record always begins with the calc type.
        LandPatrn.plbComp = ThisDoc.Calctype

        LandPatrn.plbComp &= Delim & ThisDoc.Comp.LandPrefix
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Misc.BodyStyle.ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Misc.MountStyle.ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.PinPol.ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.L1.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.L1.max).ToString
        ' Both branches append two values, so the field count never changes. Only the meaning of
        ' positions 7 and 8 depends on it: D1 for a Round body and T1 for every other style. A
        ' parser must read body style at position 2 before it can read those two fields.
        If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Round Then
            LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.D1.min).ToString
            LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.D1.max).ToString
        Else
            LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
            LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.T1.max).ToString
        End If
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.d2.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.d2.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.M.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.h2.max).ToString

        ' The settings attributes go inside one element that closes with "/>". The axial set is
        ' the only one here that includes Add2XML_Crnd, appended before Add2XML_XYrnd.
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

        ' Fab level and global output are appended after the settings element has closed, so they
        ' sit beside it and not inside it.
        LandPatrn.plbBld &= Add2XML_FabLvl()
        LandPatrn.plbBld &= Add2XML_Global()

        ' The rule element is built the same way as the settings element: prefix, three attribute
        ' strings, then its own "/>".
        LandPatrn.plbBld &= "<" & BldId.RulePref
        LandPatrn.plbBld &= Add2XML_RuleDflt()
        LandPatrn.plbBld &= Add2XML_MinG()
        LandPatrn.plbBld &= Add2XML_Silk2Pad()
        LandPatrn.plbBld &= "/>"
    End Sub

    ''' <summary>
    ''' Builds the record for the IP and DIP calc types from the pin layout fields (pin 1 location,
    ''' order, show type, show string, pitch, signal position and total), then the lead and body
    ''' dimension ranges.
    ''' </summary>
    Private Sub Compact_IP()
        LandPatrn.plbComp = ThisDoc.Calctype

        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.Pin1Loc.ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.PinOrder.ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.ShowType.ToString
        LandPatrn.plbComp &= Delim & CreateShowStr(ThisDoc.Comp.Pins)
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.Pitch).ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.SigPos.ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.SigTtl.ToString
        ' Only DIP gets the TC field, so every later field moves by one. For example, T1.min sits
        ' at position 8 for other calc types (0 calc type through 7 SigTtl) but at position 9 for
        ' DIP. A parser must test position 0 first.
        If ThisDoc.Calctype = CompType.DIP Then
            LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.TC.nom).ToString
        End If

        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.T1.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.W1.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.A.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.A.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.B.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.B.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.h2.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.K.min).ToString

        ' The settings, fab, global and rule sections match the axial ones, except that
        ' Add2XML_Crnd is left out.
        LandPatrn.plbBld = "<" & BldId.StgPref
        LandPatrn.plbBld &= Add2XML_StgDflt()
        LandPatrn.plbBld &= Add2XML_XYrnd()
        LandPatrn.plbBld &= Add2XML_SmaskX()
        LandPatrn.plbBld &= Add2XML_SmaskY()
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

    ''' <summary>
    ''' The record for the DIPS family starts with a lead-shape code, and the lead dimension fields
    ''' then follow from that shape.
    ''' </summary>
    Private Sub CompactDIPS()
        LandPatrn.plbComp = ThisDoc.Calctype

        ' The lead shape is written as a literal digit and not with ToString: Round gives 0,
        ' Square gives 1, and any other shape gives 2. So every shape other than those two reads
        ' back as the same code.
        Select Case ThisDoc.Comp.Misc.LeadShp
            Case LeadShp.Round : LandPatrn.plbComp &= Delim & "0"
            Case LeadShp.Square : LandPatrn.plbComp &= Delim & "1"
            Case Else : LandPatrn.plbComp &= Delim & "2"
        End Select
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.Pin1Loc.ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.PinOrder.ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.ShowType.ToString
        LandPatrn.plbComp &= Delim & CreateShowStr(ThisDoc.Comp.Pins)
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.Pitch).ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.SigPos.ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.SigTtl.ToString
        ' TC is written for every DIPS part. In Compact_IP it is written only for DIP.
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.TC.nom).ToString
        ' Each branch appends exactly four values, so A.min always lands at the same position.
        ' Round and Square fill the two T1 slots with "0". Round puts the d2 range in the last two
        ' slots and Square puts the W1 range there. Other shapes give the T1 and W1 ranges.
        Select Case ThisDoc.Comp.Misc.LeadShp
            Case LeadShp.Round
                LandPatrn.plbComp &= Delim & "0"
                LandPatrn.plbComp &= Delim & "0"
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.d2.min).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.d2.max).ToString
            Case LeadShp.Square
                LandPatrn.plbComp &= Delim & "0"
                LandPatrn.plbComp &= Delim & "0"
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.W1.max).ToString
            Case Else
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.T1.max).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
                LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.W1.max).ToString
        End Select
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.A.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.A.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.B.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.B.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.h2.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.K.min).ToString

        ' The build sections match Compact_IP's.
        LandPatrn.plbBld = "<" & BldId.StgPref
        LandPatrn.plbBld &= Add2XML_StgDflt()
        LandPatrn.plbBld &= Add2XML_XYrnd()
        LandPatrn.plbBld &= Add2XML_SmaskX()
        LandPatrn.plbBld &= Add2XML_SmaskY()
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

    '0        1       2           3       4           5       6       7       8       9       10          11          12  13          14  15  16  17  18  19  20  21  22  23  24  25
    'calctype bodystyle hdwrSize fit     hole        k1a     in_pl   mountstyl a       d1          satviano    satvia  ofst
    Private Sub CompactMtg()
        ' Builds the record for the mounting-hole family. Its fields cover hardware size, fit,
        ' hole, plating, mount style and satellite vias, not a pin layout.
        LandPatrn.plbComp = ThisDoc.Calctype
        LandPatrn.plbComp = ThisDoc.Calctype

        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Misc.BodyStyle.ToString
        ' For a user-defined body style, HdwrSize is passed through mm2u like a length. For any
        ' other style it is written raw with ToString. The mm2u result is joined without ToString,
        ' which compiles here because Option Strict is Off.
        If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.UsrDef Then
            Dim holesize As Double = ThisDoc.Comp.Misc.HdwrSize
            LandPatrn.plbComp &= Delim & mm2u(holesize)
        Else
            LandPatrn.plbComp &= Delim & ThisDoc.Comp.Misc.HdwrSize.ToString
        End If
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Misc.Fit.ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.Hole.nom).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.K1a.nom).ToString
        ' The plating Boolean is stored as "1" or "0", not as True or False text.
        If ThisDoc.Comp.Misc.Plate Then LandPatrn.plbComp &= Delim & "1" Else LandPatrn.plbComp &= Delim & "0"
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Misc.MountStyle.ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.A.nom).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.D1.nom).ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Misc.SatVia.No.ToString
        ' The satellite via hole and offset are converted only when the via count is above zero.
        ' Otherwise the literal "0;0" is appended after a single Delim in place of the two
        ' converted values.
        If ThisDoc.Comp.Misc.SatVia.No > 0 Then
            LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Misc.SatVia.Hole).ToString
            LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Misc.SatVia.Offset).ToString
        Else
            LandPatrn.plbComp &= Delim & "0;0"
        End If

        ' The settings element here has five attribute groups: it leaves out the default shape,
        ' pin 1 shape and corner radius. No rule element is written after the global part.
        LandPatrn.plbBld = "<" & BldId.StgPref
        LandPatrn.plbBld &= Add2XML_StgDflt()
        LandPatrn.plbBld &= Add2XML_XYrnd()
        LandPatrn.plbBld &= Add2XML_SmaskX()
        LandPatrn.plbBld &= Add2XML_SmaskY()
        LandPatrn.plbBld &= Add2XML_AsyLnd()
        LandPatrn.plbBld &= "/>"

        LandPatrn.plbBld &= Add2XML_FabLvl()
        LandPatrn.plbBld &= Add2XML_Global()
    End Sub

    ''' <summary>
    ''' The record reuses Compact_IP's pin layout fields but writes TC for every part. It gives the
    ''' lead as a d2 range in place of T1 and W1, and leaves out h2. Count: eight layout fields,
    ''' then d2, A and B ranges, H1 max and K min.
    ''' </summary>
    Private Sub CompactTh_Osc()
        LandPatrn.plbComp = ThisDoc.Calctype

        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.Pin1Loc.ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.PinOrder.ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.ShowType.ToString
        LandPatrn.plbComp &= Delim & CreateShowStr(ThisDoc.Comp.Pins)
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.Pitch).ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.SigPos.ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.SigTtl.ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.TC.nom).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.d2.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.d2.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.A.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.A.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.B.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.B.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.K.min).ToString

        ' The build sections match the axial ones, except that Add2XML_Crnd is left out.
        LandPatrn.plbBld = "<" & BldId.StgPref
        LandPatrn.plbBld &= Add2XML_StgDflt()
        LandPatrn.plbBld &= Add2XML_XYrnd()
        LandPatrn.plbBld &= Add2XML_SmaskX()
        LandPatrn.plbBld &= Add2XML_SmaskY()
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

    ''' <summary>
    ''' The grid record has no pin 1 location, order or show type. After the show string it writes
    ''' the numbering mode and then the row pitch, row count, column pitch and column count. Counts
    ''' are plain integers, while the pitches go through mm2u.
    ''' </summary>
    Private Sub CompactPGA()
        LandPatrn.plbComp = ThisDoc.Calctype

        LandPatrn.plbComp &= Delim & CreateShowStr(ThisDoc.Comp.Pins)
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.AlphaNum.ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.PitchRow).ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.Row.ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.PitchCol).ToString
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.Col.ToString
        ' The signal total follows the grid fields directly, with no signal position before it as
        ' in the other pin-based records.
        LandPatrn.plbComp &= Delim & ThisDoc.Comp.Pins.SigTtl.ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.A.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.A.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.B.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.B.max).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString
        ' The d2 lead range comes last here. In CompactTh_Osc it comes before the body ranges.
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.d2.min).ToString
        LandPatrn.plbComp &= Delim & mm2u(ThisDoc.Comp.Dimens.d2.max).ToString

        ' The settings, fab, global and rule sections match Compact_IP's, so only plbComp tells a
        ' PGA apart from the other families.
        LandPatrn.plbBld = "<" & BldId.StgPref
        LandPatrn.plbBld &= Add2XML_StgDflt()
        LandPatrn.plbBld &= Add2XML_XYrnd()
        LandPatrn.plbBld &= Add2XML_SmaskX()
        LandPatrn.plbBld &= Add2XML_SmaskY()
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
#End Region
End Module
