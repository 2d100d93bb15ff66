' Turns a part's semicolon-separated data string into the dimensions, pin layout and flags of the
' shared ThisDoc.Comp record, according to the current CalcType. ExtractComp resets Comp, sets its
' Technology from the type, splits ThisDoc.plb.comp and passes the fields to one per-type
' extractor, of which the BGA, LGA and CGA ones appear here. Each of these extractors first checks
' the field count with VerifyCompDataQuantity. It then walks the fields by index, converts each
' one with DoConvertions into text, integer and double forms, and stores whichever form that index
' calls for. The outcome reaches the caller only through Comp.ErrCode.
Partial Module Extract
  ' ErrCode 0 is success; extractors set negative codes. The GA data string holds the fiducial flag as 1 or 0.
  Public Enum CompErrs : NoError = 0 : End Enum
  Public Enum Solder_Fillet_Type : TypeB = 1 : End Enum
  '***** Extract Dimensional information from the component data string
  Public Sub ExtractComp()
    Dim sList() As String
    Dim UpperLimit As Integer
    Try : With ThisDoc
        ' Clearing Comp first means any member the chosen extractor does not write, such as an
        ' optional dimension, starts at zero or False instead of keeping the previous part's
        ' value.
        .Comp = Nothing : .Comp.Pins.PinPol = 0
        ' Create the Technology variable
        Select Case CalcType
          ' The types in these four groups match the dispatch cases below one for one, 49 in each.
          ' A type added to one Select must also be added to the other, or it stops with -2 at the
          ' one that lacks it.
          Case CompType.SO, CompType.SOD, CompType.SODFL, CompType.SOJ, CompType.SON, _
          CompType.SOT23, CompType.SOT143, CompType.SOT223, CompType.SOTFL, CompType.BGA, CompType.CGA, _
          CompType.CHPArray, CompType.DFN, CompType.DIOSV, CompType.OSC, CompType.CAE, _
          CompType.CHP, CompType.MLD, CompType.MLF, CompType.QFN, CompType.CQFP, CompType.LCC, _
          CompType.PLC, CompType.QFP, CompType.CFP, CompType.LGA, CompType.TOtl, CompType.XTL
            .Technology = Technology.SMD_PART
          Case CompType.DIP, CompType.DIPS, CompType.Radial, CompType.TH_OSC, CompType.TH_TO220, CompType.Axial, _
          CompType.PGA, CompType.SIP, CompType.TH_TOCyl, CompType.Wire, CompType.MTG, CompType.TestPt
            .Technology = Technology.PTH_PART
          Case CompType.DSUB, CompType.DIN, CompType.HDR, CompType.RJ, CompType.SHDR, CompType.USB, CompType.SMA, _
          CompType.GEN
            .Technology = Technology.PTH_CONN
          Case CompType.SMTConnector
            .Technology = Technology.SMD_CONN
          ' It is set before the data string is parsed, so a calculator opened with no sample part
          ' (the Dummy strings hold none) still knows its technology. An unknown type ends here.
          Case Else : .Comp.ErrCode = -2 : Exit Sub
        End Select
        ' parse data string into component data array occording to the comp type
        sList = .plb.comp.Split(";"c) : UpperLimit = UBound(sList)
        ' A wrong field count throws before the extractor's Try, so it is caught here and ErrCode
        ' is not set to NoError. Errors raised inside an extractor's own Try are handled there
        ' instead, except for BGA, which passes them on to be caught here.
        Select Case CalcType
          Case CompType.BGA : ExtractBGAComp(UpperLimit, sList)
          Case CompType.CGA : ExtractCGAComp(UpperLimit, sList)
          Case CompType.LGA : ExtractLGAComp(UpperLimit, sList)
          Case CompType.CHPArray : ExtractCHPAComp(UpperLimit, sList)
          Case CompType.DFN : ExtractDFNComp(UpperLimit, sList)
          Case CompType.DIOSV : ExtractDIOSVComp(UpperLimit, sList)
          Case CompType.OSC : ExtractOSCComp(UpperLimit, sList)
          Case CompType.TOtl : ExtractTOComp(UpperLimit, sList)
          Case CompType.CAE : ExtractCAEComp(UpperLimit, sList)
          Case CompType.XTL : ExtractXTLComp(UpperLimit, sList)
          Case CompType.CHP : ExtractCHPComp(UpperLimit, sList)
          Case CompType.MLD : ExtractMLDComp(UpperLimit, sList)
          Case CompType.MLF : ExtractMLFComp(UpperLimit, sList)
          Case CompType.CQFP : ExtractCQFPComp(UpperLimit, sList)
          Case CompType.LCC : ExtractLCCComp(UpperLimit, sList)
          Case CompType.PLC : ExtractPLCComp(UpperLimit, sList)
          Case CompType.QFN : ExtractQFNComp(UpperLimit, sList)
          Case CompType.QFP : ExtractQFPComp(UpperLimit, sList)
          Case CompType.CFP : ExtractCFPComp(UpperLimit, sList)
          Case CompType.SO : ExtractSOComp(UpperLimit, sList)
          Case CompType.SOD : ExtractSODComp(UpperLimit, sList)
          Case CompType.SODFL : ExtractSODFLComp(UpperLimit, sList)
          Case CompType.SOJ : ExtractSOJComp(UpperLimit, sList)
          Case CompType.SON : ExtractSONComp(UpperLimit, sList)
          Case CompType.SOTFL : ExtractSOTFLComp(UpperLimit, sList)
          Case CompType.SOT23 : ExtractSOT23Comp(UpperLimit, sList)
          Case CompType.SOT143 : ExtractSOT143Comp(UpperLimit, sList)
          Case CompType.SOT223 : ExtractSOT223Comp(UpperLimit, sList)
          Case CompType.Axial : ExtractAxialComp(UpperLimit, sList)
          Case CompType.DIP : ExtractDIPComp(UpperLimit, sList)
          Case CompType.DIPS : ExtractDIPSComp(UpperLimit, sList)
          Case CompType.MTG : ExtractMtgComp(UpperLimit, sList)
          Case CompType.TH_OSC : ExtractTh_OSCComp(UpperLimit, sList)
          Case CompType.PGA : ExtractPGAComp(UpperLimit, sList)
          Case CompType.Radial : ExtractRadComp(UpperLimit, sList)
          Case CompType.SIP : ExtractSIPComp(UpperLimit, sList)
          Case CompType.TestPt : ExtractTPComp(UpperLimit, sList)
          Case CompType.TH_TO220 : ExtractTh_TO220Comp(UpperLimit, sList)
          Case CompType.TH_TOCyl : ExtractTh_TOCylComp(UpperLimit, sList)
          Case CompType.Wire : ExtractWireComp(UpperLimit, sList)
          ' DIN and SMA reach the NoError line below with only Technology set and no dimensions
          ' parsed.
          Case CompType.DIN  ' Do Nothing - wait for DIN connector extraction code to be developed.
          Case CompType.DSUB : ExtractDSubComp(UpperLimit, sList)
          Case CompType.GEN : ExtractGenericComp(UpperLimit, sList)
          Case CompType.HDR : ExtractHdrComp(UpperLimit, sList)
          Case CompType.RJ : ExtractRJComp(UpperLimit, sList)
          Case CompType.SHDR : ExtractSHdrComp(UpperLimit, sList)
          Case CompType.SMA  ' Do Nothing - wait for SMA connector extraction code to be developed.
          Case CompType.USB : ExtractUSBComp(UpperLimit, sList)
          Case CompType.SMTConnector : ExtractSMTConnComp(UpperLimit, sList)
          Case Else : .Comp.ErrCode = -2 : Exit Sub
        End Select
        ' Reached whenever the extractor returns, including after one that reported and swallowed
        ' its own error. So NoError here only means nothing escaped to this Try.
        .Comp.ErrCode = CalcError.None
      End With
      ' Comp was cleared above, so ErrCode is 0 until set: a failed extraction sets -1 here.
    Catch ex As Exception : ReportExceptionCatched(ex) : ThisDoc.Comp.ErrCode = -1 : End Try
  End Sub

  ''' <summary>
  ''' Fills all three output forms from one field so each extractor can pick text, integer or double
  ''' by field index without converting again.
  ''' </summary>
  Private Sub DoConvertions(ByVal sourceStr As String, ByRef valStr As String, ByRef valInt As Integer, ByRef valDbl As Double)
    Try : valStr = sourceStr.ToString
      ' A non-numeric field, such as a pin list, leaves valInt and valDbl untouched, so the
      ' caller's variables still hold the previous field's numbers. CInt rounds half to even, so
      ' "2.5" becomes 2, and the double is computed from that integer rather than from the text.
      If IsNumeric(valStr) Then
        ' Convert the value to an integer
        valInt = CInt(valStr) : valDbl = u2mm(valInt, 5)
      End If
    Catch ex As Exception : ReportExceptionCatched(ex) : End Try
  End Sub

  ''' <summary>
  ''' Compares the last index of the split data with one to five accepted values and throws
  ''' ArgumentOutOfRangeException if none match. For example, (15, 17) accepts 16 or 18 fields.
  ''' </summary>
  Private Sub VerifyCompDataQuantity(ByVal upperLimit As Integer, _
   ByVal validCount1 As Integer, Optional ByVal validCount2 As Integer = -1, _
   Optional ByVal validCount3 As Integer = -1, Optional ByVal validCount4 As Integer = -1, _
   Optional ByVal validCount5 As Integer = -1)
    ' The first optional still at -1 decides how many values are compared, so any value after an
    ' unused slot is ignored: (15, -1, 20) accepts only 15.
    If validCount2 = -1 Then
      If upperLimit <> validCount1 Then Throw New ArgumentOutOfRangeException
    ElseIf validCount3 = -1 Then
      If Not (upperLimit = validCount1) And Not (upperLimit = validCount2) Then Throw New ArgumentOutOfRangeException
    ElseIf validCount4 = -1 Then
      If Not (upperLimit = validCount1) And Not (upperLimit = validCount2) And _
         Not (upperLimit = validCount3) Then Throw New ArgumentOutOfRangeException
    ElseIf validCount5 = -1 Then
      If Not (upperLimit = validCount1) And Not (upperLimit = validCount2) And _
         Not (upperLimit = validCount3) And Not (upperLimit = validCount4) Then Throw New ArgumentOutOfRangeException
    Else
      If Not (upperLimit = validCount1) And Not (upperLimit = validCount2) And _
         Not (upperLimit = validCount3) And Not (upperLimit = validCount4) And _
         Not (upperLimit = validCount5) Then Throw New ArgumentOutOfRangeException
    End If
  End Sub

#Region "    **********     Array package devices extraction     **********"
  ''' <summary>
  ''' Reads 16 or 18 fields into Comp. After the loop the pin count is recomputed as rows times
  ''' columns, so 10 rows by 12 columns gives 120 whatever field 2 held. A thermal tab is recorded
  ''' only when the tab width is nonzero. Its Catch rethrows, so a failure here ends up as ErrCode
  ''' -1 in ExtractComp.
  ''' </summary>
  Public Sub ExtractBGAComp(ByVal upperLimit As Integer, ByVal LineItem() As String)
    VerifyCompDataQuantity(upperLimit, 15, 17)
    Dim i, compI As Integer, compD As Double, compS As String
    Try : With ThisDoc
        For i = 0 To upperLimit
          DoConvertions(LineItem(i), compS, compI, compD)
          Select Case i
            Case 0
              ' Field 0 must match the BGA type code, so a data string built for another package
              ' type is rejected before any value is stored.
              If compS <> CompType.BGA Then Throw New ArgumentOutOfRangeException
            Case 1
              ' Only the value 1 (TypeB) sets the flag; 0 or any other number clears it.
              If compI = Solder_Fillet_Type.TypeB Then .Comp.Misc.Fid = True Else .Comp.Misc.Fid = False
            Case 2
              ' The pin text is not numeric, so compI and compD still hold field 1's values at
              ' this point. The SigPos stored here is replaced after the loop.
              .Comp.Pins.SigPos = ReparsePinString(compS) : CreateShowArray(.Comp.Pins, compS)
            Case 3 : .Comp.Pins.AlphaNum = compI
            Case 4 : .Comp.Dimens.PitchRow = compD
            Case 5 : .Comp.Pins.Row = compI
            Case 6 : .Comp.Dimens.PitchCol = compD
            Case 7 : .Comp.Pins.Col = compI
            Case 8 : .Comp.Pins.SigTtl = compI
            Case 9 : .Comp.Dimens.Ball.nom = compD
            Case 10 : .Comp.Misc.BGABallType = compI
            Case 11 : .Comp.Dimens.TabT.max = compD
            Case 12 : .Comp.Dimens.TabW.max = compD
            ' Fields 13 onward follow one of two layouts. With 16 fields (upperLimit 15), single
            ' A, B and H1 values sit at 13, 14 and 15, and A and B serve as both min and max. With
            ' 18 fields, A and B come as min/max pairs at 13 to 16 and H1 sits at 17.
            Case 13
              .Comp.Dimens.A.min = compD
              ' In the 16-field layout a value of 1.2 at field 13 gives A.min = A.max = 1.2.
              If upperLimit = 15 Then .Comp.Dimens.A.max = compD
            Case 14
              If upperLimit = 15 Then
                .Comp.Dimens.B.min = compD : .Comp.Dimens.B.max = compD
              Else
                .Comp.Dimens.A.max = compD
              End If
            Case 15
              If upperLimit = 15 Then
                .Comp.Dimens.H1.max = compD
              Else
                .Comp.Dimens.B.min = compD
              End If
            Case 16 : .Comp.Dimens.B.max = compD
            Case 17 : .Comp.Dimens.H1.max = compD
          End Select
        Next
        ' Do not trust the SigPos that comes from PartsBuilder in the Array Comp
        .Comp.Pins.SigPos = .Comp.Pins.Row * .Comp.Pins.Col
        ' if the component has no LeadW then there is no Thermal Tab
        If .Comp.Dimens.TabW.max = 0.0# Then .Comp.Misc.hasThermalTab = False Else .Comp.Misc.hasThermalTab = True
      End With
    Catch ex As Exception : Throw : End Try
  End Sub

  ''' <summary>
  ''' Same field order as the BGA through field 9, but takes 14 or 16 fields. Field 10 holds the
  ''' lead shape and there are no tab fields, so everything from field 11 on sits two places earlier
  ''' than in the BGA.
  ''' </summary>
  Public Sub ExtractLGAComp(ByVal upperLimit As Integer, ByVal LineItem() As String)
    VerifyCompDataQuantity(upperLimit, 13, 15)
    Dim i, compI As Integer, compD As Double, compS As String
    Try : With ThisDoc
        ' Set before field 2 is parsed, so CreateShowArray receives Pins with this ShowType
        ' already in place.
        .Comp.Pins.ShowType = ShowType.Delete
        For i = 0 To upperLimit
          DoConvertions(LineItem(i), compS, compI, compD)
          Select Case i
            Case 0
              ' Errors here are reported by this method's own Catch and not passed on. ExtractComp
              ' then still records NoError, and the fields after the failing one keep their
              ' cleared values.
              If compS <> CompType.LGA Then Throw New ArgumentOutOfRangeException
            Case 1
              If compI = Solder_Fillet_Type.TypeB Then .Comp.Misc.Fid = True Else .Comp.Misc.Fid = False
            Case 2
              .Comp.Pins.SigPos = ReparsePinString(compS) : CreateShowArray(.Comp.Pins, compS) 'ARRAY COMPONENTS ONLY
            Case 3 : .Comp.Pins.AlphaNum = compI
            Case 4 : .Comp.Dimens.PitchRow = compD
            Case 5 : .Comp.Pins.Row = compI
            Case 6 : .Comp.Dimens.PitchCol = compD
            Case 7 : .Comp.Pins.Col = compI
            Case 8 : .Comp.Pins.SigTtl = compI
            Case 9 : .Comp.Dimens.Ball.nom = compD
            Case 10 : .Comp.Misc.LeadShp = compI
            ' With 14 fields (upperLimit 13), single A, B and H1 values sit at 11, 12 and 13, and
            ' A and B serve as both min and max. With 16 fields, A and B come as min/max pairs at
            ' 11 to 14 and H1 sits at 15.
            Case 11
              .Comp.Dimens.A.min = compD
              If upperLimit = 13 Then .Comp.Dimens.A.max = compD
            Case 12
              If upperLimit = 13 Then
                .Comp.Dimens.B.min = compD : .Comp.Dimens.B.max = compD
              Else
                .Comp.Dimens.A.max = compD
              End If
            Case 13
              If upperLimit = 13 Then
                .Comp.Dimens.H1.max = compD
              Else
                .Comp.Dimens.B.min = compD
              End If
            Case 14 : .Comp.Dimens.B.max = compD
            Case 15 : .Comp.Dimens.H1.max = compD
          End Select
        Next
        ' Do not trust the SigPos that comes from PartsBuilder in the Array Comp
        .Comp.Pins.SigPos = .Comp.Pins.Row * .Comp.Pins.Col
        ' The LGA doesn't have thermal tab
        .Comp.Misc.hasThermalTab = False
      End With
    Catch ex As Exception : ReportExceptionCatched(ex) : End Try
  End Sub

  ''' <summary>
  ''' Takes exactly 17 fields with full min/max pairs for A and B, so there is no single-value
  ''' layout. Field 16, the last, sets K.min. Like the LGA, it reports and swallows its own errors
  ''' instead of passing them to ExtractComp.
  ''' </summary>
  Public Sub ExtractCGAComp(ByVal upperLimit As Integer, ByVal LineItem() As String)
    VerifyCompDataQuantity(upperLimit, 16)
    Dim i, compI As Integer, compD As Double, compS As String
    Try : With ThisDoc
        ' Set before field 2 is parsed, so both CreateShowArray calls receive Pins with this
        ' ShowType already in place.
        .Comp.Pins.ShowType = ShowType.Delete
        For i = 0 To upperLimit
          DoConvertions(LineItem(i), compS, compI, compD)
          Select Case i
            Case 0
              If compS <> CompType.CGA Then Throw New ArgumentOutOfRangeException
            Case 1
              If compI = Solder_Fillet_Type.TypeB Then .Comp.Misc.Fid = True Else .Comp.Misc.Fid = False
            Case 2
              .Comp.Pins.SigPos = ReparsePinString(compS) : CreateShowArray(.Comp.Pins, compS) 'ARRAY COMPONENTS ONLY
            Case 3 : .Comp.Pins.AlphaNum = compI
            Case 4 : .Comp.Dimens.PitchRow = compD
            Case 5 : .Comp.Pins.Row = compI
            Case 6 : .Comp.Dimens.PitchCol = compD
            Case 7 : .Comp.Pins.Col = compI
            Case 8 : .Comp.Pins.SigTtl = compI
            Case 9 : .Comp.Dimens.Ball.nom = compD
            Case 10 : .Comp.Misc.LeadShp = compI
            Case 11 : .Comp.Dimens.A.min = compD
            Case 12 : .Comp.Dimens.A.max = compD
            Case 13 : .Comp.Dimens.B.min = compD
            Case 14 : .Comp.Dimens.B.max = compD
            Case 15 : .Comp.Dimens.H1.max = compD
            Case 16 : .Comp.Dimens.K.min = compD
          End Select
        Next
        ' Do not trust the SigPos that comes from PartsBuilder in the Array Comp
        .Comp.Pins.SigPos = .Comp.Pins.Row * .Comp.Pins.Col
        ' CreateShowArray runs a second time, now with the computed pin count as text, for example
        ' "100" for 10 rows by 10 columns, after the call made with the pin string at field 2.
        CreateShowArray(.Comp.Pins, .Comp.Pins.SigPos.ToString)
        ' The CGA has no thermal tab
        .Comp.Misc.hasThermalTab = False
      End With
    Catch ex As Exception : ReportExceptionCatched(ex) : End Try
  End Sub
#End Region

End Module
