' Reads one record of component data, already split into string fields, into the shared
' ThisDoc.Comp record for the PLC, QFN, QFP, HDR, SIP and TH_TO220 types. Each Extract routine
' first checks the field count with VerifyCompDataQuantity. It then walks positions 0 to
' upperLimit, converts each field with DoConvertions, and routes it by position through a Select
' Case on that type's Globals index enumeration into Pins, Dimens or Misc. Position 0 must hold
' the routine's CompType code or the routine throws and stops reading. After the loop some
' routines derive flags and recompute SigPos, and anything thrown inside the Try goes to
' ReportExceptionCatched instead of reaching the caller.
Imports System.Data.OleDb
Partial Module Extract

    ''' <summary>
    ''' Fills ThisDoc.Comp from a PLC record and picks one of two field layouts by the value at
    ''' index 13. The legacy layout has no A2 and B2 fields, so that branch derives them from L1, L2
    ''' and T1 after its loop.
    ''' </summary>
    Public Sub ExtractPLCComp(ByVal upperLimit As Int32, ByVal LineItem As String())
        Dim position As Int32
        Dim num As Int32
        Dim dnum As Double

        Dim Primitive As String

        ' Called before the Try, so anything this check raises is not handled by the Catch below
        ' and goes to the caller.
        VerifyCompDataQuantity(upperLimit, 21)

        Try
            ' Holds the result of Calculations.CalcS; only its s1.min member is read, and only in
            ' the legacy branch.
            Dim S As Globals.sCompDimens

            ' Field 13 is converted ahead of the loop only to choose the layout; the loop converts
            ' it again and reads it under the chosen layout's meaning.
            DoConvertions(LineItem(13), Primitive, num, dnum) ' is there an easier way to look into this?
            ' Values below 3 take the Globals.PLC map, e.g. a reading of 2 goes to the legacy
            ' branch, while exactly 3 or 10.5 goes to the Globals.PLCV10 branch.
            If (dnum < 3) Then
                ' V10.1.1 - Legacy Components 
                For position = 0 To upperLimit
                    ' Every field, position 0 included, goes through DoConvertions, and each Case
                    ' then reads the text (Primitive), integer (num) or double (dnum) form that
                    ' suits its target.
                    DoConvertions(LineItem(position), Primitive, num, dnum)
                    Select Case position
                        Case 0
                            ' A record of another type stops the extraction here; later positions
                            ' are never read and the exception goes to the Catch.
                            If Primitive <> Globals.CompType.PLC Then
                                Throw New System.ArgumentOutOfRangeException()
                            End If
                        Case Globals.PLC.Pin1Location
                            ThisDoc.Comp.Pins.Pin1Loc = num
                        Case Globals.PLC.Order
                            ' Num is the local num because Visual Basic ignores case. Only the
                            ' value 1 is stored; any other value leaves PinOrder as it was before
                            ' this call.
                            If Num = 1 Then ' only in CW or CCW directions
                                ThisDoc.Comp.Pins.PinOrder = num
                            End If
                        Case Globals.PLC.SignalType
                            ThisDoc.Comp.Pins.Showtype = num
                        Case Globals.PLC.SignalPositions
                            ' On a pass that reaches the end of the loop, the SigPos set here is
                            ' overwritten by A * B, so the lasting effect of this field is the
                            ' show array built on the next line.
                            ThisDoc.Comp.Pins.SigPos = Calculations.ReparsePinString(Primitive)
                            Calculations.CreateShowArray(ThisDoc.Comp.Pins, Primitive)
                        Case Globals.PLC.Pitch
                            ThisDoc.Comp.Dimens.Pitch = dnum
                        Case Globals.PLC.A
                            ThisDoc.Comp.Pins.A = num
                        Case Globals.PLC.B
                            ThisDoc.Comp.Pins.B = num
                        Case Globals.PLC.Num ' this is TotalSig
                            ThisDoc.Comp.Pins.Sigttl = num
                        Case Globals.PLC.L1Min
                            ThisDoc.Comp.Dimens.L1.min = dnum
                        Case Globals.PLC.L1Max
                            ThisDoc.Comp.Dimens.L1.max = dnum
                        Case Globals.PLC.L2Min
                            ThisDoc.Comp.Dimens.L2.min = dnum
                        Case Globals.PLC.L2Max
                            ThisDoc.Comp.Dimens.L2.max = dnum
                        Case Globals.PLC.T1Min
                            ThisDoc.Comp.Dimens.T1.min = dnum
                        Case Globals.PLC.T1Max
                            ThisDoc.Comp.Dimens.T1.max = dnum
                        Case Globals.PLC.W1Min
                            ThisDoc.Comp.Dimens.W1.min = dnum
                        Case Globals.PLC.W1Max
                            ThisDoc.Comp.Dimens.W1.max = dnum
                        Case Globals.PLC.AMin
                            ThisDoc.Comp.Dimens.A.min = dnum
                        Case Globals.PLC.AMax
                            ThisDoc.Comp.Dimens.A.max = dnum
                        Case Globals.PLC.BMin
                            ThisDoc.Comp.Dimens.B.min = dnum
                        Case Globals.PLC.BMax
                            ThisDoc.Comp.Dimens.B.max = dnum
                        Case Globals.PLC.HMax
                            ' Only the maximum height is taken; this routine never writes H1.min.
                            ThisDoc.Comp.Dimens.H1.max = dnum
                    End Select
                Next
                ' this is more than likely a legacy component 
                S = Calculations.CalcS(ThisDoc.Comp.Dimens.L1, ThisDoc.Comp.Dimens.T1)
                ' CalcS gets the L1 span and the T1 terminal range, and CalcNom combines L1.max
                ' with the resulting s1.min. The nominal A2 is rounded to one decimal, e.g. a
                ' computed 12.46 becomes 12.5.
                ThisDoc.Comp.Dimens.A2.nom = Math.Round(Calculations.CalcNom(ThisDoc.Comp.Dimens.L1.max, S.s1.min), 1)
                ' S is reused: the same T1 range is paired with L2 to derive B2 the same way. This
                ' relies on the loop having filled L1, L2 and T1; fields it did not reach keep
                ' whatever ThisDoc.Comp already held.
                S = Calculations.CalcS(ThisDoc.Comp.Dimens.L2, ThisDoc.Comp.Dimens.T1)
                ThisDoc.Comp.Dimens.B2.nom = Math.Round(Calculations.CalcNom(ThisDoc.Comp.Dimens.L2.max, S.s1.min), 1)
            Else
                ' V10.1.1 - Lead Type changed for PLC
                For position = 0 To upperLimit
                    ' Newer layout: fields are handled as in the legacy branch but indexed by
                    ' Globals.PLCV10. A2 and B2 are read directly, and no T1 fields are read.
                    DoConvertions(LineItem(position), Primitive, num, dnum)
                    Select Case position
                        Case 0
                            If Primitive <> Globals.CompType.PLC Then
                                Throw New System.ArgumentOutOfRangeException()
                            End If
                        Case Globals.PLCV10.Pin1Location
                            ThisDoc.Comp.Pins.Pin1Loc = num
                        Case Globals.PLCV10.Order
                            If Num = 1 Then ' only in CW or CCW directions
                                ThisDoc.Comp.Pins.PinOrder = num
                            End If
                        Case Globals.PLCV10.SignalType
                            ThisDoc.Comp.Pins.Showtype = num
                        Case Globals.PLCV10.SignalPositions
                            ThisDoc.Comp.Pins.SigPos = Calculations.ReparsePinString(Primitive)
                            Calculations.CreateShowArray(ThisDoc.Comp.Pins, Primitive)
                        Case Globals.PLCV10.Pitch
                            ThisDoc.Comp.Dimens.Pitch = dnum
                        Case Globals.PLCV10.A
                            ThisDoc.Comp.Pins.A = num
                        Case Globals.PLCV10.B
                            ThisDoc.Comp.Pins.B = num
                        Case Globals.PLCV10.Num ' this is TotalSig
                            ThisDoc.Comp.Pins.SigTtl = num
                        ' A2 and B2 come straight from the file here, so no CalcS or CalcNom step
                        ' follows this branch.
                        Case Globals.PLCV10.A2
                            ThisDoc.Comp.Dimens.A2.nom = dnum
                        Case Globals.PLCV10.B2
                            ThisDoc.Comp.Dimens.B2.nom = dnum
                        Case Globals.PLCV10.L1Min
                            ThisDoc.Comp.Dimens.L1.min = dnum
                        Case Globals.PLCV10.L1Max
                            ThisDoc.Comp.Dimens.L1.max = dnum
                        Case Globals.PLCV10.L2Min
                            ThisDoc.Comp.Dimens.L2.min = dnum
                        Case Globals.PLCV10.L2Max
                            ThisDoc.Comp.Dimens.L2.max = dnum
                        Case Globals.PLCV10.W1Min
                            ThisDoc.Comp.Dimens.W1.min = dnum
                        Case Globals.PLCV10.W1Max
                            ThisDoc.Comp.Dimens.W1.max = dnum
                        Case Globals.PLCV10.AMin
                            ThisDoc.Comp.Dimens.A.min = dnum
                        Case Globals.PLCV10.AMax
                            ThisDoc.Comp.Dimens.A.max = dnum
                        Case Globals.PLCV10.BMin
                            ThisDoc.Comp.Dimens.B.min = dnum
                        Case Globals.PLCV10.BMax
                            ThisDoc.Comp.Dimens.B.max = dnum
                        Case Globals.PLCV10.HMax
                            ThisDoc.Comp.Dimens.H1.max = dnum
                    End Select
                Next
            End If
            ' A PLC is never marked as having a thermal tab, whichever layout was read.
            ThisDoc.Comp.Misc.hasThermalTab = False
            ' Replaces the count parsed from SignalPositions with A times B, e.g. A = 8 and B = 8
            ' give 64.
            ThisDoc.Comp.Pins.SigPos = ThisDoc.Comp.Pins.A * ThisDoc.Comp.Pins.B ' re-calculate

         Catch ex As System.Exception
            ' Anything thrown inside the Try is reported here and the Sub returns normally. That
            ' includes the type mismatch at position 0, or an index past the end of LineItem when
            ' upperLimit exceeds its bounds. Fields assigned before the failure stay in
            ' ThisDoc.Comp.
            ReportExceptionCatched(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills ThisDoc.Comp from a QFN record, where upperLimit itself picks the layout. A value of
    ''' 20 uses the Globals.QFNV10 map and any other value uses the Globals.QFN map.
    ''' </summary>
    Public Sub ExtractQFNComp(ByVal upperLimit As Int32, ByVal LineItem As String())
        Dim position As Int32
        Dim num As Int32
        Dim dnum As Double
        Dim Primitive As String
        ' Two counts, 20 and 25, are passed here; the loop below treats 20 as the legacy layout
        ' and every other value as the newer one.
        VerifyCompDataQuantity(upperLimit, 20,25)

        Try

            ' The default is set before the loop so a legacy record, which has no lead-shape
            ' field, still ends with lead shape 4. Only the newer layout's Lshp field can change
            ' it.
            ThisDoc.Comp.Misc.LeadShp = 4 ' QFN Only Modified Leads Now

            For position = 0 To upperLimit
                DoConvertions(LineItem(position), Primitive, num, dnum)
                ' Position 0 is checked outside both Select blocks, so the type check is the same
                ' for either layout.
                If position = 0 Then
                    If Primitive <> Globals.CompType.QFN Then
                        Throw New System.ArgumentOutOfRangeException()
                    End If
                Else
                    ' V10
                    If (upperLimit = 20) Then
                        ' Legacy
                        Select Case position
                            Case Globals.QFNV10.Pin1Location
                                ThisDoc.Comp.Pins.Pin1Loc = num
                            Case Globals.QFNV10.Order
                                ThisDoc.Comp.Pins.PinOrder = num
                            Case Globals.QFNV10.SignalType
                                ThisDoc.Comp.Pins.Showtype = num
                            ' As in every other layout here, the legacy QFN map calls
                            ' CreateShowArray.
                            Case Globals.QFNV10.SignalPositions
                                ThisDoc.Comp.Pins.SigPos = Calculations.ReparsePinString(Primitive)
                                Calculations.CreateShowArray(ThisDoc.Comp.Pins, Primitive)
                            Case Globals.QFNV10.Pitch
                                ThisDoc.Comp.Dimens.Pitch = dnum
                            Case Globals.QFNV10.A
                                ThisDoc.Comp.Pins.A = num
                            Case Globals.QFNV10.B
                                ThisDoc.Comp.Pins.B = num
                            Case Globals.QFNV10.Num ' this is TotalSig
                                ThisDoc.Comp.Pins.Sigttl = num
                            Case Globals.QFNV10.pullback
                                ThisDoc.Comp.Dimens.PullBack = dnum
                            Case Globals.QFNV10.L1Min
                                ' In the legacy layout the L1 pair fills both T1 and T2, so the
                                ' two ranges end up equal; the L2 pair fills W1.
                                ThisDoc.Comp.Dimens.T1.min = dnum
                                ThisDoc.Comp.Dimens.T2.min = dnum
                            Case Globals.QFNV10.L1Max
                                ThisDoc.Comp.Dimens.T1.max = dnum ' L1 = T2 as well
                                ThisDoc.Comp.Dimens.T2.max = dnum
                            Case Globals.QFNV10.L2Min
                                ThisDoc.Comp.Dimens.W1.min = dnum
                            Case Globals.QFNV10.L2Max
                                ThisDoc.Comp.Dimens.W1.max = dnum
                            Case Globals.QFNV10.T2Max
                                ' The legacy T2Max field goes to TabT.max. This layout has no TabF
                                ' or TabR fields, so their nominals are set to Globals.Zero rather
                                ' than keeping values from an earlier read.
                                ThisDoc.Comp.Dimens.TabT.max = dnum
                                ThisDoc.Comp.Dimens.TabF.nom = Globals.Zero
                                ThisDoc.Comp.Dimens.TabR.nom = Globals.Zero
                            Case Globals.QFNV10.T3Max
                                ThisDoc.Comp.Dimens.TabW.max = dnum
                            Case Globals.QFNV10.AMin
                                ThisDoc.Comp.Dimens.A.min = dnum
                            Case Globals.QFNV10.AMax
                                ThisDoc.Comp.Dimens.A.max = dnum
                            Case Globals.QFNV10.BMin
                                ThisDoc.Comp.Dimens.B.min = dnum
                            Case Globals.QFNV10.BMax
                                ThisDoc.Comp.Dimens.B.max = dnum
                            Case Globals.QFNV10.HMax
                                ThisDoc.Comp.Dimens.H1.max = dnum
                        End Select

                    Else
                        ' V10.5 New INI File.
                        Select Case position
                            Case Globals.QFN.Lshp
                                ' Num is the local num. A value of 1 sets LeadShp to 3; every
                                ' other value keeps 4.
                                Select Case Num
                                    Case 1 ' Straight QFN - < No longer supported in this version, reports error to user
                                        ThisDoc.Comp.Misc.LeadShp = 3
                                    Case Else ' Modified or gulled
                                        ThisDoc.Comp.Misc.LeadShp = 4 ' QFN Only Modified Leads Now
                                End Select
                            Case Globals.QFN.Pin1Location
                                ThisDoc.Comp.Pins.Pin1Loc = num
                            Case Globals.QFN.Order
                                ThisDoc.Comp.Pins.PinOrder = num
                            Case Globals.QFN.SignalType
                                ThisDoc.Comp.Pins.Showtype = num
                            Case Globals.QFN.SignalPositions
                                ThisDoc.Comp.Pins.SigPos = Calculations.ReparsePinString(Primitive)
                                Calculations.CreateShowArray(ThisDoc.Comp.Pins, Primitive)
                            Case Globals.QFN.Pitch
                                ThisDoc.Comp.Dimens.Pitch = dnum
                            Case Globals.QFN.A
                                ThisDoc.Comp.Pins.A = num
                            Case Globals.QFN.B
                                ThisDoc.Comp.Pins.B = num
                            Case Globals.QFN.Num ' this is TotalSig
                                ThisDoc.Comp.Pins.Sigttl = num
                            Case Globals.QFN.pullback
                                ThisDoc.Comp.Dimens.PullBack = dnum
                            Case Globals.QFN.T1Min
                                ' The newer layout has separate T1 and T2 ranges instead of
                                ' copying one range into both.
                                ThisDoc.Comp.Dimens.T1.min = dnum
                            Case Globals.QFN.T1Max
                                ThisDoc.Comp.Dimens.T1.max = dnum
                            Case Globals.QFN.T2Min
                                ThisDoc.Comp.Dimens.T2.min = dnum
                            Case Globals.QFN.T2Max
                                ThisDoc.Comp.Dimens.T2.max = dnum
                            Case Globals.QFN.W1Min
                                ThisDoc.Comp.Dimens.W1.min = dnum
                            Case Globals.QFN.W1Max
                                ThisDoc.Comp.Dimens.W1.max = dnum

                            Case Globals.QFN.T3Max
                                ' The tab fields come from four separate entries: T3Max and T4Max
                                ' give TabT.max and TabW.max, and T5Nom and T6Nom give TabF.nom
                                ' and TabR.nom.
                                ThisDoc.Comp.Dimens.TabT.max = dnum
                            Case Globals.QFN.T4Max
                                ThisDoc.Comp.Dimens.TabW.max = dnum
                            Case Globals.QFN.T5Nom
                                ThisDoc.Comp.Dimens.TabF.nom = dnum
                            Case Globals.QFN.T6Nom
                                ThisDoc.Comp.Dimens.TabR.nom = dnum

                            Case Globals.QFN.AMin
                                ThisDoc.Comp.Dimens.A.min = dnum
                            Case Globals.QFN.AMax
                                ThisDoc.Comp.Dimens.A.max = dnum
                            Case Globals.QFN.BMin
                                ThisDoc.Comp.Dimens.B.min = dnum
                            Case Globals.QFN.BMax
                                ThisDoc.Comp.Dimens.B.max = dnum
                            Case Globals.QFN.HMax
                                ThisDoc.Comp.Dimens.H1.max = dnum
                        End Select
                    End If

                End If
            Next
            ' A thermal tab is flagged only when both TabT.max and TabW.max differ from Zero, e.g.
            ' TabT.max 3.2 with TabW.max 0 gives no thermal tab. The non-short-circuit Or only
            ' reads two fields, so evaluating both sides has no side effect.
            If ThisDoc.Comp.Dimens.TabT.max = Zero Or ThisDoc.Comp.Dimens.TabW.max = Zero Then
                ThisDoc.Comp.Misc.hasThermalTab = False
            Else
                ThisDoc.Comp.Misc.hasThermalTab = True
            End If
            ' Misc.PullBack simply mirrors whether Dimens.PullBack differs from Zero after either
            ' layout's loop.
            If ThisDoc.Comp.Dimens.PullBack = Zero Then
                ThisDoc.Comp.Misc.PullBack = False
            Else
                ThisDoc.Comp.Misc.PullBack = True
            End If

            ' As for PLC, the product A * B replaces the SigPos parsed from SignalPositions, e.g.
            ' A = 10 and B = 10 give 100.
            ThisDoc.Comp.Pins.SigPos = ThisDoc.Comp.Pins.A * ThisDoc.Comp.Pins.B ' re-calculate

         Catch ex As System.Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills ThisDoc.Comp from a QFP record using the single Globals.QFP layout. It then derives
    ''' the thermal-tab flag and recomputes SigPos the same way the QFN routine does, but derives no
    ''' pullback flag.
    ''' </summary>
    Public Sub ExtractQFPComp(ByVal upperLimit As Int32, ByVal LineItem As String())
        Dim position As Int32
        Dim num As Int32
        Dim dnum As Double
        Dim Primitive As String

        VerifyCompDataQuantity(upperLimit, 25)

        Try
            For position = 0 To upperLimit
                DoConvertions(LineItem(position), Primitive, num, dnum)
                Select Case position
                    Case 0
                        If Primitive <> Globals.CompType.QFP Then
                            Throw New System.ArgumentOutOfRangeException()
                        End If
                    Case Globals.QFP.Pin1Location
                        ThisDoc.Comp.Pins.Pin1Loc = num
                    Case Globals.QFP.Order
                        ThisDoc.Comp.Pins.PinOrder = num
                    Case Globals.QFP.SignalType
                        ThisDoc.Comp.Pins.Showtype = num
                    Case Globals.QFP.SignalPositions
                        ThisDoc.Comp.Pins.SigPos = Calculations.ReparsePinString(Primitive)
                        Calculations.CreateShowArray(ThisDoc.Comp.Pins, Primitive)
                    Case Globals.QFP.Fid

                        ' Only 1 turns the flag on and any other integer turns it off, so once
                        ' this position is reached the previous setting never carries over.
                        If num = 1 Then
                            ThisDoc.Comp.Misc.Fid = True
                        Else
                            ThisDoc.Comp.Misc.Fid = False
                        End If
                    Case Globals.QFP.Pitch
                        ThisDoc.Comp.Dimens.Pitch = dnum
                    Case Globals.QFP.A
                        ThisDoc.Comp.Pins.A = num
                    Case Globals.QFP.B
                        ThisDoc.Comp.Pins.B = num
                    Case Globals.QFP.Sig
                        ThisDoc.Comp.Pins.Sigttl = num
                    Case Globals.QFP.L1Min
                        ThisDoc.Comp.Dimens.L1.min = dnum
                    Case Globals.QFP.L1Max
                        ThisDoc.Comp.Dimens.L1.max = dnum
                    Case Globals.QFP.L2Min
                        ThisDoc.Comp.Dimens.L2.min = dnum
                    Case Globals.QFP.L2Max
                        ThisDoc.Comp.Dimens.L2.max = dnum
                    Case Globals.QFP.T1Min
                        ThisDoc.Comp.Dimens.T1.min = dnum
                    Case Globals.QFP.T1Max
                        ThisDoc.Comp.Dimens.T1.max = dnum
                    Case Globals.QFP.W1Min
                        ThisDoc.Comp.Dimens.W1.min = dnum
                    Case Globals.QFP.W1Max
                        ThisDoc.Comp.Dimens.W1.max = dnum
                    Case Globals.QFP.T2Max
                        ' T2Max and T3Max fill the two tab maxima that the thermal-tab test after
                        ' the loop reads.
                        ThisDoc.Comp.Dimens.TabT.max = dnum
                    Case Globals.QFP.T3Max
                        ThisDoc.Comp.Dimens.TabW.max = dnum
                    Case Globals.QFP.AMin
                        ThisDoc.Comp.Dimens.A.min = dnum
                    Case Globals.QFP.AMax
                        ThisDoc.Comp.Dimens.A.max = dnum
                    Case Globals.QFP.BMin
                        ThisDoc.Comp.Dimens.B.min = dnum
                    Case Globals.QFP.BMax
                        ThisDoc.Comp.Dimens.B.max = dnum
                    Case Globals.QFP.HMax
                        ThisDoc.Comp.Dimens.H1.max = dnum
                    Case Globals.QFP.K
                        ' K is stored only as K.min; this routine never touches K.max.
                        ThisDoc.Comp.Dimens.K.min = dnum ' weird irregularity for now
                End Select
            Next
            ' Same rule as for QFN: both tab maxima must differ from Zero before hasThermalTab is
            ' set.
            If ThisDoc.Comp.Dimens.TabT.max = Zero Or ThisDoc.Comp.Dimens.TabW.max = Zero Then
                ThisDoc.Comp.Misc.hasThermalTab = False
            Else
                ThisDoc.Comp.Misc.hasThermalTab = True
            End If
            ' SigPos ends as A * B, whatever the SignalPositions string gave.
            ThisDoc.Comp.Pins.SigPos = ThisDoc.Comp.Pins.A * ThisDoc.Comp.Pins.B ' re-calculate

         Catch ex As System.Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills ThisDoc.Comp from an HDR record laid out as rows and columns with separate row and
    ''' column pitches. This layout has no Pin1Location field, and its Pin field goes to PinOrder.
    ''' </summary>
    Public Sub ExtractHdrComp(ByVal upperLimit As Int32, ByVal LineItem As String())
        Dim position As Int32
        Dim num As Int32
        Dim dnum As Double
        Dim Primitive As String

        VerifyCompDataQuantity(upperLimit, 23)

        Try
            For position = 0 To upperLimit
                DoConvertions(LineItem(position), Primitive, num, dnum)
                Select Case position
                    Case 0
                        If Primitive <> Globals.CompType.HDR Then
                            Throw New System.ArgumentOutOfRangeException()
                        End If
                    Case Globals.HDR.Lshp
                        ' Lead shape and mount style are read from the record here, whereas the
                        ' QFN routine fixes lead shape to 3 or 4.
                        ThisDoc.Comp.Misc.LeadShp = num
                    Case Globals.HDR.MountStyle
                        ThisDoc.Comp.Misc.MountStyle = num
                    Case Globals.HDR.SignalType
                        ThisDoc.Comp.Pins.Showtype = num
                    Case Globals.HDR.SignalPositions
                        ThisDoc.Comp.Pins.SigPos = Calculations.ReparsePinString(Primitive)
                        Calculations.CreateShowArray(ThisDoc.Comp.Pins, Primitive)
                    Case Globals.HDR.Alpha
                        ' Only the integer form of this field is kept, as AlphaNum.
                        ThisDoc.Comp.Pins.AlphaNum = num
                    Case Globals.HDR.ROW
                        ThisDoc.Comp.Pins.Row = num
                    Case Globals.HDR.RowPitch
                        ThisDoc.Comp.Dimens.PitchRow = dnum
                    Case Globals.HDR.Col
                        ThisDoc.Comp.Pins.Col = num
                    Case Globals.HDR.ColPitch
                        ThisDoc.Comp.Dimens.PitchCol = dnum
                    Case Globals.HDR.Num
                        ThisDoc.Comp.Pins.SigTtl = num
                    Case Globals.HDR.Pin
                        ThisDoc.Comp.Pins.PinOrder = num
                    Case Globals.HDR.AMin
                        ThisDoc.Comp.Dimens.A.min = dnum
                    Case Globals.HDR.AMax
                        ThisDoc.Comp.Dimens.A.max = dnum
                    Case Globals.HDR.BMin
                        ThisDoc.Comp.Dimens.B.min = dnum
                    Case Globals.HDR.BMax
                        ThisDoc.Comp.Dimens.B.max = dnum
                    Case Globals.HDR.T1min
                        ThisDoc.Comp.Dimens.T1.min = dnum
                    Case Globals.HDR.T1Max
                        ThisDoc.Comp.Dimens.T1.max = dnum
                    Case Globals.HDR.W1min
                        ThisDoc.Comp.Dimens.W1.min = dnum
                    Case Globals.HDR.W1Max
                        ThisDoc.Comp.Dimens.W1.max = dnum
                    Case Globals.HDR.HMax
                        ThisDoc.Comp.Dimens.H1.max = dnum
                    Case Globals.HDR.H2Max
                        ' The second height fills only h2.max, and the dMin and dMax fields fill
                        ' the d2 range.
                        ThisDoc.Comp.Dimens.h2.max = dnum
                    Case Globals.HDR.dMin
                        ThisDoc.Comp.Dimens.d2.min = dnum
                    Case Globals.HDR.dMax
                        ThisDoc.Comp.Dimens.d2.max = dnum
                End Select
            Next
            ' SigPos is recomputed from Row times Col rather than A times B, e.g. 2 rows by 20
            ' columns give 40. No thermal-tab flag is set for HDR.
            ThisDoc.Comp.Pins.SigPos = ThisDoc.Comp.Pins.Row * ThisDoc.Comp.Pins.Col ' re-calculate

         Catch ex As System.Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills ThisDoc.Comp from a SIP record. Nothing is derived after the loop, so SigPos and the
    ''' Misc fields keep whatever the loop or earlier values left in them.
    ''' </summary>
    Public Sub ExtractSIPComp(ByVal upperLimit As Int32, ByVal LineItem As String())
        Dim position As Int32
        Dim num As Int32
        Dim dnum As Double
        Dim Primitive As String

        VerifyCompDataQuantity(upperLimit, 18)

        Try
            For position = 0 To upperLimit
                DoConvertions(LineItem(position), Primitive, num, dnum)
                Select Case position
                    Case 0
                        If Primitive <> Globals.CompType.SIP Then
                            Throw New System.ArgumentOutOfRangeException()
                        End If
                    Case Globals.SIP.Pin1Location
                        ThisDoc.Comp.Pins.Pin1Loc = num
                    Case Globals.SIP.Order
                        ThisDoc.Comp.Pins.PinOrder = num
                    Case Globals.SIP.SignalType
                        ThisDoc.Comp.Pins.Showtype = num
                    Case Globals.SIP.SignalPositions
                        ' Both SignalPositions and Num write SigPos. With no recompute afterwards,
                        ' whichever of the two positions the loop reaches later decides the final
                        ' value.
                        ThisDoc.Comp.Pins.SigPos = Calculations.ReparsePinString(Primitive)
                        Calculations.CreateShowArray(ThisDoc.Comp.Pins, Primitive)
                    Case Globals.SIP.Pitch
                        ThisDoc.Comp.Dimens.Pitch = dnum
                    Case Globals.SIP.Num
                        ' Here the integer form of the field becomes SigPos directly, not a
                        ' product of grid counts.
                        ThisDoc.Comp.Pins.SigPos = num
                    Case Globals.SIP.SigTtl
                        ThisDoc.Comp.Pins.SigTtl = num
                    Case Globals.SIP.T1Min
                        ThisDoc.Comp.Dimens.T1.min = dnum
                    Case Globals.SIP.T1Max
                        ThisDoc.Comp.Dimens.T1.max = dnum
                    Case Globals.SIP.W1Min
                        ThisDoc.Comp.Dimens.W1.min = dnum
                    Case Globals.SIP.W1Max
                        ThisDoc.Comp.Dimens.W1.max = dnum
                    Case Globals.SIP.AMin
                        ThisDoc.Comp.Dimens.A.min = dnum
                    Case Globals.SIP.AMax
                        ThisDoc.Comp.Dimens.A.max = dnum
                    Case Globals.SIP.BMin
                        ThisDoc.Comp.Dimens.B.min = dnum
                    Case Globals.SIP.BMax
                        ThisDoc.Comp.Dimens.B.max = dnum
                    Case Globals.SIP.HMax
                        ThisDoc.Comp.Dimens.H1.max = dnum
                    Case Globals.SIP.H2Max
                        ThisDoc.Comp.Dimens.h2.max = dnum
                    Case Globals.SIP.K
                        ' As for QFP, K is stored only as K.min.
                        ThisDoc.Comp.Dimens.K.min = dnum ' weird irregularity for now
                End Select
            Next

         Catch ex As System.Exception
            ' Reported like the other routines; fields assigned before the failure remain in
            ' ThisDoc.Comp.
            ReportExceptionCatched(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills ThisDoc.Comp from a TH_TO220 record mapped by Globals.TO. Besides the usual pin and
    ''' body fields it reads mount style, nominal L1 and S1 values, an M range, a d2 range and K.
    ''' Like SIP, it derives nothing after the loop.
    ''' </summary>
    Public Sub ExtractTh_TO220Comp(ByVal upperLimit As Int32, ByVal LineItem As String())
        ' D2PAK 
        Dim position As Int32
        Dim num As Int32
        Dim dnum As Double
        Dim Primitive As String

        VerifyCompDataQuantity(upperLimit, 26)

        Try
            For position = 0 To upperLimit
                DoConvertions(LineItem(position), Primitive, num, dnum)
                Select Case position
                    Case 0
                        If Primitive <> Globals.CompType.TH_TO220 Then
                            Throw New System.ArgumentOutOfRangeException()
                        End If
                    Case Globals.TO.Pin1Location
                        ThisDoc.Comp.Pins.Pin1Loc = num
                    Case Globals.TO.Order
                        ThisDoc.Comp.Pins.PinOrder = num
                    Case Globals.TO.SignalType
                        ThisDoc.Comp.Pins.Showtype = num
                    Case Globals.TO.SignalPositions
                        ' As in the SIP routine, SigPos is written here and again at Num, and the
                        ' later position in the loop wins.
                        ThisDoc.Comp.Pins.SigPos = Calculations.ReparsePinString(Primitive)
                        Calculations.CreateShowArray(ThisDoc.Comp.Pins, Primitive)
                    Case Globals.TO.MountStyle
                        ThisDoc.Comp.Misc.MountStyle = num
                    Case Globals.TO.Pitch
                        ThisDoc.Comp.Dimens.Pitch = dnum
                    Case Globals.TO.Num ' ToTaL as TOTAL SIG
                        ThisDoc.Comp.Pins.SigPos = num
                    Case Globals.TO.SigTtl
                        ThisDoc.Comp.Pins.SigTtl = num
                    Case Globals.TO.T1Nom
                        ' The T1Nom field is stored as L1.nom, while T1Min and T1Max below fill
                        ' T1's own range.
                        ThisDoc.Comp.Dimens.L1.nom = dnum
                    Case Globals.TO.W3Nom ' W3 is confused, this is really the tab height hence is equal to S1
                        ThisDoc.Comp.Dimens.S1.nom = dnum
                    Case Globals.TO.T1Min
                        ThisDoc.Comp.Dimens.T1.min = dnum
                    Case Globals.TO.T1Max
                        ThisDoc.Comp.Dimens.T1.max = dnum
                    Case Globals.TO.W1Min
                        ThisDoc.Comp.Dimens.W1.min = dnum
                    Case Globals.TO.W1Max
                        ThisDoc.Comp.Dimens.W1.max = dnum
                    Case Globals.TO.T2Min
                        ThisDoc.Comp.Dimens.T2.min = dnum
                    Case Globals.TO.T2Max
                        ThisDoc.Comp.Dimens.T2.max = dnum
                    Case Globals.TO.AMin
                        ThisDoc.Comp.Dimens.A.min = dnum
                    Case Globals.TO.AMax
                        ThisDoc.Comp.Dimens.A.max = dnum
                    Case Globals.TO.BMin
                        ThisDoc.Comp.Dimens.B.min = dnum
                    Case Globals.TO.BMax
                        ThisDoc.Comp.Dimens.B.max = dnum
                    Case Globals.TO.WVaries
                        ' The WVaries field is stored as the maximum height H1.max.
                        ThisDoc.Comp.Dimens.H1.max = dnum
                    Case Globals.TO.M
                        ' The M and NotSure_M fields become M's min and max, and the d2Min_6225
                        ' and d2Max_6225 fields fill the d2 range.
                        ThisDoc.Comp.Dimens.M.min = dnum ' weird irregularity for now
                    Case Globals.TO.NotSure_M
                        ThisDoc.Comp.Dimens.M.max = dnum ' weird irregularity for now
                    Case Globals.TO.d2Min_6225
                        ThisDoc.Comp.Dimens.d2.min = dnum
                    Case Globals.TO.d2Max_6225
                        ThisDoc.Comp.Dimens.d2.max = dnum
                    Case Globals.TO.K
                        ThisDoc.Comp.Dimens.K.min = dnum ' weird irregularity for now
                End Select
            Next
         Catch ex As System.Exception
            ' The failure is reported and the partly filled ThisDoc.Comp is left as it is.
            ReportExceptionCatched(ex)
        End Try
    End Sub
End Module
