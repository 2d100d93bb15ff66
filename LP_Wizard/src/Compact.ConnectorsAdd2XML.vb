' Flattens the current document's connector component into two text fields on LandPatrn, one per
' component family (Dsub, Hdr, RJ, SHdr, USB). plbComp is a Delim-separated record whose first
' field is the calculation type, followed by a family-specific sequence of pin counts, style flags
' and dimensions. Dimensions pass through mm2u before ToString; counts and style values are
' converted directly. plbBld is markup text built from the Add2XML_* helpers. Most helpers return
' one ` name="value"` attribute for the caller to concatenate, while Add2XML_FabTol and
' Add2XML_AsyTol append to plbBld themselves. Each Compact* sub overwrites both fields completely,
' so text left in them by an earlier call does not carry over.
Partial Module Compact
#Region "Global Variables"

#End Region

#Region "Print to Screen"

#Region "  Main Subs  "

#Region "  'Outline' Component Subs  "

	''' <summary>
	''' Builds the Dsub record. Fields are positional, so inserting, removing or reordering a line
	''' shifts the position of every later field in plbComp. This record uses the module-level
	''' CalcType, while CompactHdr reads ThisDoc.Calctype instead.
	''' </summary>
	Private Sub CompactDsub()

		' Plain assignment, not an append, so the record starts fresh on every call and the
		' calculation type is always field zero.
		LandPatrn.plbComp = CalcType

		' MountStyle is appended without an explicit ToString, so the & operator performs the
		' string conversion.
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & ThisDoc.Comp.Misc.MountStyle

		LandPatrn.plbComp = LandPatrn.plbComp & Delim & ThisDoc.Comp.Pins.PinOrder.ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & ThisDoc.Comp.Pins.SigTtl.ToString ' Always make this as large as you can get it
		' Only nominal values are written for this family, except H1, which writes its maximum.
		' The Hdr record writes min/max pairs instead.
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.d2.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString

		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.A.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.B.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.Ba.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.Ab.nom).ToString

		' The Mpatrn value is written ahead of the M-group dimensions it is grouped with: MA, MB,
		' M1a, M1b and Md.
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & ThisDoc.Comp.Pins.Mpatrn.ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.MA.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.MB.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.M1a.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.M1b.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.Md.nom).ToString

		' The boolean is stored as the digit "1" or "0" rather than as "True"/"False" text, so the
		' field stays numeric like its neighbours.
		If ThisDoc.Comp.Misc.MPlate Then
			LandPatrn.plbComp = LandPatrn.plbComp & Delim & "1"
		Else
			LandPatrn.plbComp = LandPatrn.plbComp & Delim & "0"
		End If

		' Assignment restarts plbBld, discarding any text appended to it before this point. The
		' first element is opened with "<" plus StgPref and then receives a run of attributes,
		' each returned with its own leading strSp.
		LandPatrn.plbBld = "<" & BldId.StgPref
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_StgDflt()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_Crnd()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_XYrnd()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_SmaskX()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_SmaskY()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_Origin()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_DfltShp()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_Pin1Shp()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_CrnrRad()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_AsyLnd()
		' Closes the settings element. The FabLvl and Global text that follows is placed after it,
		' not inside it.
		LandPatrn.plbBld = LandPatrn.plbBld & "/>"
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_FabLvl()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_Global()
		' Opens the second element with RulePref. Its three attributes follow, and the element is
		' self-closed on the last line.
		LandPatrn.plbBld = LandPatrn.plbBld & "<" & BldId.RulePref
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_RuleDflt()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_MinG()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_Silk2Pad()
		LandPatrn.plbBld = LandPatrn.plbBld & "/>"

	End Sub

#End Region

#Region "  Header Customer Based Subs  "


	''' <summary>
	''' Builds the Hdr record. Unlike the other families, it starts with ThisDoc.Calctype and
	''' LeadShp. It also gives the pin grid (rows and columns, each followed by its pitch) and
	''' records min and max for A, B, T1, W1 and d2 rather than nominal values.
	''' </summary>
	Private Sub CompactHdr()

		LandPatrn.plbComp = ThisDoc.Calctype

		LandPatrn.plbComp = LandPatrn.plbComp & Delim & ThisDoc.Comp.Misc.LeadShp.ToString

		LandPatrn.plbComp = LandPatrn.plbComp & Delim & ThisDoc.Comp.Misc.MountStyle.ToString

		LandPatrn.plbComp = LandPatrn.plbComp & Delim & ThisDoc.Comp.Pins.ShowType.ToString
		' The result of CreateShowStr for the pin data follows ShowType directly, so the two
		' fields stay adjacent in the record.
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & CreateShowStr(ThisDoc.Comp.Pins)

		LandPatrn.plbComp = LandPatrn.plbComp & Delim & ThisDoc.Comp.Pins.AlphaNum.ToString

		LandPatrn.plbComp = LandPatrn.plbComp & Delim & ThisDoc.Comp.Pins.Row.ToString
		' The pitch goes through mm2u but the row and column counts do not. For example, 2 rows
		' would be written as "2" regardless of the pitch value.
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.PitchRow).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & ThisDoc.Comp.Pins.Col.ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.PitchCol).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & ThisDoc.Comp.Pins.SigTtl.ToString ' Always make this as large as you can get it
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & ThisDoc.Comp.Pins.PinOrder.ToString

		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.A.min).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.A.max).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.B.min).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.B.max).ToString

		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.T1.min).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.T1.max).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.W1.min).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.W1.max).ToString

		' H1 and h2 contribute only their maximum, while d2 contributes both limits.
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.h2.max).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.d2.min).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.d2.max).ToString

		' Same plbBld sequence as the other families. A change to the attribute order here should
		' be mirrored in the other four subs to keep the output uniform.
		LandPatrn.plbBld = "<" & BldId.StgPref
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_StgDflt()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_Crnd()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_XYrnd()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_SmaskX()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_SmaskY()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_Origin()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_DfltShp()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_Pin1Shp()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_CrnrRad()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_AsyLnd()
		LandPatrn.plbBld = LandPatrn.plbBld & "/>"
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_FabLvl()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_Global()
		LandPatrn.plbBld = LandPatrn.plbBld & "<" & BldId.RulePref
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_RuleDflt()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_MinG()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_Silk2Pad()
		LandPatrn.plbBld = LandPatrn.plbBld & "/>"

	End Sub

#End Region

#Region "  RJ Component Subs  "

	''' <summary>
	''' Builds the RJ record. In place of the pin-order and count fields it writes SigPos. It adds
	''' the K-group dimensions (KA, K1a, K1b, Kd1) after the M group. It omits Mpatrn, MB and the
	''' MPlate flag, so its field count differs from Dsub.
	''' </summary>
	Private Sub CompactRJ()

		LandPatrn.plbComp = CalcType

		LandPatrn.plbComp = LandPatrn.plbComp & Delim & ThisDoc.Comp.Misc.MountStyle

		LandPatrn.plbComp = LandPatrn.plbComp & Delim & ThisDoc.Comp.Pins.SigPos.ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.d2.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString

		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.A.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.B.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.Ba.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.Ab.nom).ToString

		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.MA.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.M1a.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.M1b.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.Md.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.KA.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.K1a.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.K1b.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.Kd1.nom).ToString

		' plbBld is rebuilt from scratch here exactly as in the other families.
		LandPatrn.plbBld = "<" & BldId.StgPref
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_StgDflt()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_Crnd()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_XYrnd()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_SmaskX()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_SmaskY()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_Origin()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_DfltShp()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_Pin1Shp()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_CrnrRad()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_AsyLnd()
		LandPatrn.plbBld = LandPatrn.plbBld & "/>"
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_FabLvl()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_Global()
		LandPatrn.plbBld = LandPatrn.plbBld & "<" & BldId.RulePref
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_RuleDflt()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_MinG()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_Silk2Pad()
		LandPatrn.plbBld = LandPatrn.plbBld & "/>"

	End Sub

#End Region

#Region "  SHdr Customer Based Subs  "

	''' <summary>
	''' Builds the SHdr record: the Dsub layout plus pin-grid fields (AlphaNum, ShowType, the
	''' CreateShowStr result, rows and columns with their pitches) inserted between PinOrder and
	''' SigTtl. Because of these extra fields, every Dsub field after PinOrder sits at a later
	''' position here.
	''' </summary>
	Private Sub CompactSHdr()

		LandPatrn.plbComp = CalcType

		LandPatrn.plbComp = LandPatrn.plbComp & Delim & ThisDoc.Comp.Misc.MountStyle

		LandPatrn.plbComp = LandPatrn.plbComp & Delim & ThisDoc.Comp.Pins.PinOrder.ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & ThisDoc.Comp.Pins.AlphaNum.ToString

		LandPatrn.plbComp = LandPatrn.plbComp & Delim & ThisDoc.Comp.Pins.ShowType.ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & CreateShowStr(ThisDoc.Comp.Pins)
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & ThisDoc.Comp.Pins.Row.ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.PitchRow).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & ThisDoc.Comp.Pins.Col.ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.PitchCol).ToString

		LandPatrn.plbComp = LandPatrn.plbComp & Delim & ThisDoc.Comp.Pins.SigTtl.ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.d2.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString

		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.A.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.B.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.Ba.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.Ab.nom).ToString

		LandPatrn.plbComp = LandPatrn.plbComp & Delim & ThisDoc.Comp.Pins.Mpatrn.ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.MA.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.MB.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.M1a.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.M1b.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.Md.nom).ToString

		' Same "1"/"0" encoding of MPlate as in CompactDsub, placed as the last field.
		If ThisDoc.Comp.Misc.MPlate Then
			LandPatrn.plbComp = LandPatrn.plbComp & Delim & "1"
		Else
			LandPatrn.plbComp = LandPatrn.plbComp & Delim & "0"
		End If

		' Restarts plbBld; anything appended before this call is lost.
		LandPatrn.plbBld = "<" & BldId.StgPref
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_StgDflt()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_Crnd()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_XYrnd()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_SmaskX()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_SmaskY()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_Origin()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_DfltShp()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_Pin1Shp()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_CrnrRad()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_AsyLnd()
		LandPatrn.plbBld = LandPatrn.plbBld & "/>"
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_FabLvl()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_Global()
		LandPatrn.plbBld = LandPatrn.plbBld & "<" & BldId.RulePref
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_RuleDflt()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_MinG()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_Silk2Pad()
		LandPatrn.plbBld = LandPatrn.plbBld & "/>"

	End Sub

#End Region

#Region "  USB Component Subs  "

	''' <summary>
	''' Builds the USB record. BodyStyle is written before MountStyle, and no pin counts or
	''' pin-order fields are included. It holds only dimensions after the two style fields.
	''' </summary>
	Private Sub CompactUSB()

		LandPatrn.plbComp = CalcType

		LandPatrn.plbComp = LandPatrn.plbComp & Delim & ThisDoc.Comp.Misc.BodyStyle
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & ThisDoc.Comp.Misc.MountStyle
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.d2.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.H1.max).ToString

		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.A.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.B.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.Ba.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.Ab.nom).ToString

		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.MA.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.M1a.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.M1b.nom).ToString
		LandPatrn.plbComp = LandPatrn.plbComp & Delim & mm2u(ThisDoc.Comp.Dimens.Md.nom).ToString

		' plbBld is rebuilt here with the same element and attribute order as the other families.
		LandPatrn.plbBld = "<" & BldId.StgPref
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_StgDflt()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_Crnd()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_XYrnd()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_SmaskX()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_SmaskY()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_Origin()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_DfltShp()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_Pin1Shp()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_CrnrRad()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_AsyLnd()
		LandPatrn.plbBld = LandPatrn.plbBld & "/>"
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_FabLvl()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_Global()
		LandPatrn.plbBld = LandPatrn.plbBld & "<" & BldId.RulePref
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_RuleDflt()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_MinG()
		LandPatrn.plbBld = LandPatrn.plbBld & Add2XML_Silk2Pad()
		LandPatrn.plbBld = LandPatrn.plbBld & "/>"
	End Sub

#End Region

#End Region

#Region "  Sub Subs  "

	''' <summary>
	''' Turns the IsDefault flag into an integer attribute. True gives lval = 1 and the text strSp
	''' &amp; BldId.Dflt &amp; strEq &amp; "\"1\""; False keeps the initial 0.
	''' </summary>
	Private Function Add2XML_StgDflt() As String

		Dim lval As Integer

		' Explicit start value so the False case yields "0"; only the True case changes it.
		lval = 0
		If ThisDoc.Proc.Setting.IsDefault Then lval = 1

		Return strSp & BldId.Dflt & strEq & """" & lval.ToString & """"

	End Function

	''' <summary>
	''' Unlike the attribute functions, this appends its MakeLine output straight onto plbBld. It
	''' only has an effect if called after a Compact* sub has started plbBld, because each of those
	''' subs reassigns the field.
	''' </summary>
	Private Sub Add2XML_FabTol()

		' The "0.#####" format keeps up to five decimals and drops trailing zeros: 0.1 gives
		' "0.1", 0.1234567 rounds to "0.12346", and 2 gives "2".
		LandPatrn.plbBld = LandPatrn.plbBld & _
						   MakeLine(BldId.FabTol, ThisDoc.Proc.Setting.FabricationTolerance.ToString("0.#####"))

	End Sub

	''' <summary>
	''' Same pattern as Add2XML_FabTol, including the same ordering requirement relative to the
	''' Compact* subs.
	''' </summary>
	Private Sub Add2XML_AsyTol()

		LandPatrn.plbBld = LandPatrn.plbBld & _
						   MakeLine(BldId.AsyTol, ThisDoc.Proc.Setting.AsyTol.ToString("0.#####"))

	End Sub

	''' <summary>
	''' Returns one attribute with a leading strSp, so successive results can be concatenated
	''' directly after the element prefix without extra separators.
	''' </summary>
	Private Function Add2XML_Crnd() As String

		Return strSp & BldId.Crnd & strEq & """" & ThisDoc.Proc.Setting.CornerRadius.ToString("0.#####") & """"

	End Function

	''' <summary>
	''' Same "0.#####" formatting as the corner radius attribute, so 0.05 is written as "0.05".
	''' </summary>
	Private Function Add2XML_XYrnd() As String

		Return strSp & BldId.XYrnd & strEq & """" & ThisDoc.Proc.Setting.XYrnd.ToString("0.#####") & """"

	End Function

	''' <summary>
	''' SolderMaskX and SolderMaskY are written as separate attributes, with the X value emitted
	''' first in the settings element.
	''' </summary>
	Private Function Add2XML_SmaskX() As String

		Return strSp & BldId.SmaskX & strEq & """" & ThisDoc.Proc.Setting.SolderMaskX.ToString("0.#####") & """"

	End Function

	''' <summary>
	''' Mirror of Add2XML_SmaskX for the Y setting.
	''' </summary>
	Private Function Add2XML_SmaskY() As String

		Return strSp & BldId.SmaskY & strEq & """" & ThisDoc.Proc.Setting.SolderMaskY.ToString("0.#####") & """"

	End Function

	''' <summary>
	''' PasteMaskMethod is formatted with the same five-decimal pattern as the numeric size
	''' settings.
	''' </summary>
	Private Function Add2XML_PmaskCal() As String

		Return strSp & BldId.PmaskCal & strEq & """" & ThisDoc.Proc.Setting.PasteMaskMethod.ToString("0.#####") & """"

	End Function

	''' <summary>
	''' Note that the attribute name comes from PmaskXu, while the value is PasteMaskX.
	''' </summary>
	Private Function Add2XML_PmaskX() As String

		Return strSp & BldId.PmaskXu & strEq & """" & ThisDoc.Proc.Setting.PasteMaskX.ToString("0.#####") & """"

	End Function

	''' <summary>
	''' Mirror of Add2XML_PmaskX for the Y setting, with the name taken from PmaskYu.
	''' </summary>
	Private Function Add2XML_PmaskY() As String

		Return strSp & BldId.PmaskYu & strEq & """" & ThisDoc.Proc.Setting.PasteMaskY.ToString("0.#####") & """"

	End Function

	''' <summary>
	''' The percentage is written as a number with up to five decimals and no percent sign, e.g.
	''' 12.5 gives "12.5".
	''' </summary>
	Private Function Add2XML_PmaskPct() As String

		Return strSp & BldId.Pmaskp & strEq & """" & ThisDoc.Proc.Setting.PasteMaskProcentage.ToString("0.#####") & """"

	End Function

	''' <summary>
	''' The "0" format writes a whole number with no decimal part, e.g. 3 gives "3".
	''' </summary>
	Private Function Add2XML_Origin() As String

		Return strSp & BldId.Origin & strEq & """" & ThisDoc.Proc.Setting.Origin.ToString("0") & """"

	End Function

	''' <summary>
	''' PadShape is written with the same whole-number format as Origin.
	''' </summary>
	Private Function Add2XML_DfltShp() As String

		Return strSp & BldId.PadShp & strEq & """" & ThisDoc.Proc.Setting.PadShape.ToString("0") & """"

	End Function

	''' <summary>
	''' Pin1Shape uses a separate attribute from the default pad shape, so the two can hold
	''' different values.
	''' </summary>
	Private Function Add2XML_Pin1Shp() As String

		Return strSp & BldId.Pin1Shp & strEq & """" & ThisDoc.Proc.Setting.Pin1Shape.ToString("0") & """"

	End Function

	''' <summary>
	''' AutoTrimShape is written with the whole-number format, as a separate attribute under the
	''' TrimShp name.
	''' </summary>
	Private Function Add2XML_TrmShp() As String

		Return strSp & BldId.TrimShp & strEq & """" & ThisDoc.Proc.Setting.AutoTrimShape.ToString("0") & """"

	End Function

#End Region

#End Region

End Module
