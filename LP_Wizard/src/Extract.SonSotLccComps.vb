Option Strict On

Partial Module Extract


#Region "Sub Extraction"

    ''' <summary>
    ''' Reads a SON record in one of two layouts: 20 fields when upperLimit is 19, or 25 when it is
    ''' 24. Any upperLimit other than 19 takes the longer mapping. Unlike the other Subs here, it
    ''' also stores field 0 into Comp.Type and sets Misc.LeadShp and the Misc.PullBack flag.
    ''' </summary>
    Public Sub ExtractSONComp(ByVal upperLimit As Integer, ByVal LineItem() As String)

        ' Runs outside the Try, so any exception it raises reaches the caller instead of
        ' ReportExceptionCatched. 19 and 24 are the two upperLimit values the mapping below has
        ' branches for.
        VerifyCompDataQuantity(upperLimit, 19, 24, -1, -1, -1)

        Try
            Dim iloop As Integer
            Dim IntPar As Integer
            Dim DblPar As Double
            Dim StrPar As String

            ' Default lead shape. Only the 24-field layout can change it, through field 1, so the
            ' 19-field layout always leaves 4 here.
            ThisDoc.Comp.Misc.LeadShp = 4

            ' LineItem must hold at least upperLimit + 1 entries. A shorter array raises an index
            ' exception partway through, which the Catch reports after the earlier fields have
            ' been stored.
            For iloop = 0 To upperLimit

                ' DoConvertions receives the field and the three holders. The case for the field's
                ' position then reads whichever of StrPar, IntPar or DblPar it needs.
                DoConvertions(LineItem(iloop), StrPar, IntPar, DblPar)

                ' Field 0 names the package. A mismatch throws before anything but LeadShp has
                ' been changed, so no field after it is stored and the flags at the end are not
                ' set.
                If iloop = 0 Then
                    If Not StrPar = CompType.SON Then
                        Throw New ArgumentOutOfRangeException()
                    End If
                    ThisDoc.Comp.Type = StrPar
                End If

                ' In the 19-field layout one pair of values serves both T1 and T2, and no tab
                ' offsets are read.
                If upperLimit = 19 Then
                    Select Case iloop
                        Case 1 : ThisDoc.Comp.Pins.Pin1Loc = IntPar
                        Case 2 : ThisDoc.Comp.Pins.PinOrder = IntPar
                        Case 3 : ThisDoc.Comp.Pins.ShowType = IntPar
                        ' The raw pin string goes both to ReparsePinString, for SigPos, and to
                        ' CreateShowArray together with the Pins object.
                        Case 4 : ThisDoc.Comp.Pins.SigPos = ReparsePinString(StrPar)
                            Calculations.CreateShowArray(ThisDoc.Comp.Pins, StrPar)
                        Case 5 : ThisDoc.Comp.Dimens.Pitch = DblPar
                        ' The loop runs in index order, so this integer replaces the SigPos that
                        ' was just derived from the pin string at field 4.
                        Case 6 : ThisDoc.Comp.Pins.SigPos = IntPar
                        Case 7 : ThisDoc.Comp.Pins.SigTtl = IntPar
                        Case 8 : ThisDoc.Comp.Dimens.PullBack = DblPar
                        ' T1 and T2 receive identical limits in this layout. For example, field 9
                        ' = 0.3 sets both T1.min and T2.min to 0.3.
                        Case 9 : ThisDoc.Comp.Dimens.T1.min = DblPar
                            ThisDoc.Comp.Dimens.T2.min = DblPar
                        Case 10 : ThisDoc.Comp.Dimens.T1.max = DblPar
                            ThisDoc.Comp.Dimens.T2.max = DblPar
                        Case 11 : ThisDoc.Comp.Dimens.W1.min = DblPar
                        Case 12 : ThisDoc.Comp.Dimens.W1.max = DblPar
                        ' TabF.nom and TabR.nom are forced to 0 because this layout has no fields
                        ' for them. The 24-field layout reads them from fields 18 and 19.
                        Case 13 : ThisDoc.Comp.Dimens.TabT.max = DblPar
                            ThisDoc.Comp.Dimens.TabF.nom = 0
                            ThisDoc.Comp.Dimens.TabR.nom = 0
                        Case 14 : ThisDoc.Comp.Dimens.TabW.max = DblPar
                        Case 15 : ThisDoc.Comp.Dimens.A.min = DblPar
                        Case 16 : ThisDoc.Comp.Dimens.A.max = DblPar
                        Case 17 : ThisDoc.Comp.Dimens.B.min = DblPar
                        Case 18 : ThisDoc.Comp.Dimens.B.max = DblPar
                        Case 19 : ThisDoc.Comp.Dimens.H1.max = DblPar
                    End Select
                Else
                    ' Positions 1 to 10 of the short layout move up by one here, because field 1
                    ' now holds the lead-shape code. T2, TabF and TabR add fields of their own,
                    ' which pushes the rest further along; for example, H1.max moves from field 19
                    ' to field 24.
                    Select Case iloop
                        Case 1
                            ' Code 1 selects lead shape 3. Any other value keeps 4.
                            Select Case IntPar
                                Case 1
                                    ThisDoc.Comp.Misc.LeadShp = 3
                                Case Else
                                    ThisDoc.Comp.Misc.LeadShp = 4
                            End Select
                        Case 2 : ThisDoc.Comp.Pins.Pin1Loc = IntPar
                        Case 3 : ThisDoc.Comp.Pins.PinOrder = IntPar
                        Case 4 : ThisDoc.Comp.Pins.ShowType = IntPar
                        Case 5 : ThisDoc.Comp.Pins.SigPos = ReparsePinString(StrPar)
                            Calculations.CreateShowArray(ThisDoc.Comp.Pins, StrPar)
                        Case 6 : ThisDoc.Comp.Dimens.Pitch = DblPar
                        Case 7 : ThisDoc.Comp.Pins.SigPos = IntPar
                        Case 8 : ThisDoc.Comp.Pins.SigTtl = IntPar
                        Case 9 : ThisDoc.Comp.Dimens.PullBack = DblPar
                        Case 10 : ThisDoc.Comp.Dimens.T1.min = DblPar
                        Case 11 : ThisDoc.Comp.Dimens.T1.max = DblPar
                        ' Unlike in the short layout, T2 has its own limits here instead of
                        ' copying T1's.
                        Case 12 : ThisDoc.Comp.Dimens.T2.min = DblPar
                        Case 13 : ThisDoc.Comp.Dimens.T2.max = DblPar
                        Case 14 : ThisDoc.Comp.Dimens.W1.min = DblPar
                        Case 15 : ThisDoc.Comp.Dimens.W1.max = DblPar
                        Case 16 : ThisDoc.Comp.Dimens.TabT.max = DblPar
                        Case 17 : ThisDoc.Comp.Dimens.TabW.max = DblPar
                        ' The tab offsets come from the record here rather than being forced to 0.
                        Case 18 : ThisDoc.Comp.Dimens.TabF.nom = DblPar
                        Case 19 : ThisDoc.Comp.Dimens.TabR.nom = DblPar
                        Case 20 : ThisDoc.Comp.Dimens.A.min = DblPar
                        Case 21 : ThisDoc.Comp.Dimens.A.max = DblPar
                        Case 22 : ThisDoc.Comp.Dimens.B.min = DblPar
                        Case 23 : ThisDoc.Comp.Dimens.B.max = DblPar
                        Case 24 : ThisDoc.Comp.Dimens.H1.max = DblPar
                    End Select
                End If

            Next

            ' The thermal tab counts as present only when both TabT.max and TabW.max are nonzero.
            ' For example, TabT.max 1.2 with TabW.max 0 gives False.
            If ThisDoc.Comp.Dimens.TabT.max = 0 Or ThisDoc.Comp.Dimens.TabW.max = 0 Then
                ThisDoc.Comp.Misc.hasThermalTab = False
            Else
                ThisDoc.Comp.Misc.hasThermalTab = True
            End If

            ' The flag mirrors whether the PullBack dimension is nonzero. Both layouts read that
            ' dimension, at field 8 or field 9.
            If ThisDoc.Comp.Dimens.PullBack = 0 Then
                ThisDoc.Comp.Misc.PullBack = False
            Else
                ThisDoc.Comp.Misc.PullBack = True
            End If

        Catch ex As Exception
            ' Logs the exception instead of rethrowing it. The caller therefore continues with
            ' ThisDoc.Comp partly filled, and the two flags above are not updated.
            ReportExceptionCatched(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reads a 20-field SOT23 record (upperLimit 19), in which field 19 supplies K.min. Field 0 is
    ''' only checked against the type; Comp.Type is not written.
    ''' </summary>
    Public Sub ExtractSOT23Comp(ByVal upperLimit As Integer, ByVal LineItem() As String)

        ' Only 19 is passed, matching the single layout below.
        VerifyCompDataQuantity(upperLimit, 19, -1, -1, -1, -1)

        Try
            Dim iloop As Integer
            Dim IntPar As Integer
            Dim DblPar As Double
            Dim StrPar As String

            For iloop = 0 To upperLimit

                DoConvertions(LineItem(iloop), StrPar, IntPar, DblPar)

                Select Case iloop
                    Case 0
                        If Not StrPar = CompType.SOT23 Then
                            Throw New ArgumentOutOfRangeException()
                        End If
                    Case 1 : ThisDoc.Comp.Pins.Pin1Loc = IntPar
                    Case 2 : ThisDoc.Comp.Pins.PinOrder = IntPar
                    Case 3 : ThisDoc.Comp.Pins.ShowType = IntPar
                    Case 4 : ThisDoc.Comp.Pins.SigPos = ReparsePinString(StrPar)
                        Calculations.CreateShowArray(ThisDoc.Comp.Pins, StrPar)
                    Case 5 : ThisDoc.Comp.Dimens.Pitch = DblPar
                    ' Cases run in index order, so field 6 replaces the SigPos that field 4's pin
                    ' string produced.
                    Case 6 : ThisDoc.Comp.Pins.SigPos = IntPar
                    Case 7 : ThisDoc.Comp.Pins.SigTtl = IntPar
                    Case 8 : ThisDoc.Comp.Dimens.L1.min = DblPar
                    Case 9 : ThisDoc.Comp.Dimens.L1.max = DblPar
                    Case 10 : ThisDoc.Comp.Dimens.T1.min = DblPar
                    Case 11 : ThisDoc.Comp.Dimens.T1.max = DblPar
                    Case 12 : ThisDoc.Comp.Dimens.W1.min = DblPar
                    Case 13 : ThisDoc.Comp.Dimens.W1.max = DblPar
                    Case 14 : ThisDoc.Comp.Dimens.A.min = DblPar
                    Case 15 : ThisDoc.Comp.Dimens.A.max = DblPar
                    Case 16 : ThisDoc.Comp.Dimens.B.min = DblPar
                    Case 17 : ThisDoc.Comp.Dimens.B.max = DblPar
                    Case 18 : ThisDoc.Comp.Dimens.H1.max = DblPar
                    ' Higher indices match no case, so any fields past 19 are converted but not
                    ' stored.
                    Case 19 : ThisDoc.Comp.Dimens.K.min = DblPar
                End Select
            Next

            ' This family has no tab fields, so the flag is cleared whenever the loop completes
            ' without an exception.
            ThisDoc.Comp.Misc.hasThermalTab = False

        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reads a SOT143 record of 18 fields (upperLimit 17) or 19 fields (upperLimit 18); the shorter
    ''' one has no PinPol field. No pin string, ShowType or SigPos fields are read, and the pin
    ''' counts are fixed after the loop.
    ''' </summary>
    Public Sub ExtractSOT143Comp(ByVal upperLimit As Integer, ByVal LineItem() As String)

        VerifyCompDataQuantity(upperLimit, 17, 18, -1, -1, -1)

        Try
            Dim iloop As Integer
            Dim IntPar As Integer
            Dim DblPar As Double
            Dim StrPar As String
            ' j is the field number the Select uses. It stays level with iloop, except in the
            ' 18-field layout, where it skips one value.
            Dim j As Integer

            j = 0

            For iloop = 0 To upperLimit

                DoConvertions(LineItem(iloop), StrPar, IntPar, DblPar)

                Select Case j
                    Case 0
                        If Not StrPar = CompType.SOT143 Then
                            Throw New ArgumentOutOfRangeException()
                        End If
                    Case 1
                        ThisDoc.Comp.Pins.Pin1Loc = IntPar
                        ' In the short layout, j is bumped once more, so the next field (iloop 2)
                        ' is taken as PinOrder (j 3), and PinPol is set to 1 instead of coming
                        ' from a field. With upperLimit 17, the last field (iloop 17) therefore
                        ' arrives as j 18 and fills K.min.
                        If upperLimit = 17 Then
                            j += 1
                            ThisDoc.Comp.Pins.PinPol = 1
                        End If
                    Case 2 : ThisDoc.Comp.Pins.PinPol = IntPar
                    Case 3 : ThisDoc.Comp.Pins.PinOrder = IntPar
                    Case 4 : ThisDoc.Comp.Dimens.Pitch = DblPar
                    Case 5 : ThisDoc.Comp.Dimens.L1.min = DblPar
                    Case 6 : ThisDoc.Comp.Dimens.L1.max = DblPar
                    Case 7 : ThisDoc.Comp.Dimens.T1.min = DblPar
                    Case 8 : ThisDoc.Comp.Dimens.T1.max = DblPar
                    Case 9 : ThisDoc.Comp.Dimens.W1.min = DblPar
                    Case 10 : ThisDoc.Comp.Dimens.W1.max = DblPar
                    Case 11 : ThisDoc.Comp.Dimens.W2.min = DblPar
                    Case 12 : ThisDoc.Comp.Dimens.W2.max = DblPar
                    Case 13 : ThisDoc.Comp.Dimens.A.min = DblPar
                    Case 14 : ThisDoc.Comp.Dimens.A.max = DblPar
                    Case 15 : ThisDoc.Comp.Dimens.B.min = DblPar
                    Case 16 : ThisDoc.Comp.Dimens.B.max = DblPar
                    Case 17 : ThisDoc.Comp.Dimens.H1.max = DblPar
                    Case 18 : ThisDoc.Comp.Dimens.K.min = DblPar
                End Select

                ' Advances alongside iloop. Together with the extra step above, it keeps j equal
                ' to iloop + 1 from field 2 on in the short layout.
                j += 1
            Next

            ThisDoc.Comp.Misc.hasThermalTab = False
            ' Both pin values are fixed at 4 for this family rather than read from the record.
            ThisDoc.Comp.Pins.SigPos = 4
            ThisDoc.Comp.Pins.SigTtl = 4

        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reads a 22-field SOT223 record (upperLimit 21). It follows the SOT23 order but adds W2
    ''' limits at fields 14 and 15, which moves A, B, H1 and K.min two places later.
    ''' </summary>
    Public Sub ExtractSOT223Comp(ByVal upperLimit As Integer, ByVal LineItem() As String)

        VerifyCompDataQuantity(upperLimit, 21, -1, -1, -1, -1)

        Try
            Dim iloop As Integer
            Dim IntPar As Integer
            Dim DblPar As Double
            Dim StrPar As String

            For iloop = 0 To upperLimit

                DoConvertions(LineItem(iloop), StrPar, IntPar, DblPar)

                Select Case iloop
                    Case 0
                        If Not StrPar = CompType.SOT223 Then
                            Throw New ArgumentOutOfRangeException()
                        End If
                    Case 1 : ThisDoc.Comp.Pins.Pin1Loc = IntPar
                    Case 2 : ThisDoc.Comp.Pins.PinOrder = IntPar
                    Case 3 : ThisDoc.Comp.Pins.ShowType = IntPar
                    Case 4 : ThisDoc.Comp.Pins.SigPos = ReparsePinString(StrPar)
                        Calculations.CreateShowArray(ThisDoc.Comp.Pins, StrPar)
                    Case 5 : ThisDoc.Comp.Dimens.Pitch = DblPar
                    Case 6 : ThisDoc.Comp.Pins.SigPos = IntPar
                    Case 7 : ThisDoc.Comp.Pins.SigTtl = IntPar
                    Case 8 : ThisDoc.Comp.Dimens.L1.min = DblPar
                    Case 9 : ThisDoc.Comp.Dimens.L1.max = DblPar
                    Case 10 : ThisDoc.Comp.Dimens.T1.min = DblPar
                    Case 11 : ThisDoc.Comp.Dimens.T1.max = DblPar
                    Case 12 : ThisDoc.Comp.Dimens.W1.min = DblPar
                    Case 13 : ThisDoc.Comp.Dimens.W1.max = DblPar
                    Case 14 : ThisDoc.Comp.Dimens.W2.min = DblPar
                    Case 15 : ThisDoc.Comp.Dimens.W2.max = DblPar
                    Case 16 : ThisDoc.Comp.Dimens.A.min = DblPar
                    Case 17 : ThisDoc.Comp.Dimens.A.max = DblPar
                    Case 18 : ThisDoc.Comp.Dimens.B.min = DblPar
                    Case 19 : ThisDoc.Comp.Dimens.B.max = DblPar
                    Case 20 : ThisDoc.Comp.Dimens.H1.max = DblPar
                    Case 21 : ThisDoc.Comp.Dimens.K.min = DblPar
                End Select
            Next

            ' No tab fields exist in this layout, so the flag is cleared whenever parsing
            ' completes.
            ThisDoc.Comp.Misc.hasThermalTab = False

        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reads a 17-field SODFL record (upperLimit 16) that holds PinPol and the dimension limits but
    ''' no pin-layout fields. The pin-layout values are written as constants after the loop.
    ''' </summary>
    Public Sub ExtractSODFLComp(ByVal upperLimit As Integer, ByVal LineItem() As String)

        VerifyCompDataQuantity(upperLimit, 16, -1, -1, -1, -1)

        Try
            Dim iloop As Integer
            Dim IntPar As Integer
            Dim DblPar As Double
            Dim StrPar As String

            For iloop = 0 To upperLimit

                DoConvertions(LineItem(iloop), StrPar, IntPar, DblPar)

                Select Case iloop
                    Case 0
                        If Not StrPar = CompType.SODFL Then
                            Throw New ArgumentOutOfRangeException()
                        End If
                    ' Field 1 is the only integer field in this layout.
                    Case 1 : ThisDoc.Comp.Pins.PinPol = IntPar
                    Case 2 : ThisDoc.Comp.Dimens.L1.min = DblPar
                    Case 3 : ThisDoc.Comp.Dimens.L1.max = DblPar
                    Case 4 : ThisDoc.Comp.Dimens.T1.min = DblPar
                    Case 5 : ThisDoc.Comp.Dimens.T1.max = DblPar
                    Case 6 : ThisDoc.Comp.Dimens.W1.min = DblPar
                    Case 7 : ThisDoc.Comp.Dimens.W1.max = DblPar
                    Case 8 : ThisDoc.Comp.Dimens.T2.min = DblPar
                    Case 9 : ThisDoc.Comp.Dimens.T2.max = DblPar
                    Case 10 : ThisDoc.Comp.Dimens.W2.min = DblPar
                    Case 11 : ThisDoc.Comp.Dimens.W2.max = DblPar
                    Case 12 : ThisDoc.Comp.Dimens.A.min = DblPar
                    Case 13 : ThisDoc.Comp.Dimens.A.max = DblPar
                    Case 14 : ThisDoc.Comp.Dimens.B.min = DblPar
                    Case 15 : ThisDoc.Comp.Dimens.B.max = DblPar
                    Case 16 : ThisDoc.Comp.Dimens.H1.max = DblPar
                End Select
            Next

            ThisDoc.Comp.Misc.hasThermalTab = False

            ' These fixed pin values are written after the loop, so they apply only when every
            ' field parsed without an exception.
            ThisDoc.Comp.Pins.Pin1Loc = 1
            ThisDoc.Comp.Pins.PinOrder = 1
            ThisDoc.Comp.Pins.ShowType = 0
            ThisDoc.Comp.Pins.SigPos = 2
            ' SigTtl is copied from SigPos, so both end up at 2.
            ThisDoc.Comp.Pins.SigTtl = ThisDoc.Comp.Pins.SigPos

        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reads a 19-field SOTFL record (upperLimit 18). The order matches SOT23 without the final
    ''' K.min field.
    ''' </summary>
    Public Sub ExtractSOTFLComp(ByVal upperLimit As Integer, ByVal LineItem() As String)

        VerifyCompDataQuantity(upperLimit, 18, -1, -1, -1, -1)

        Try
            Dim iloop As Integer
            Dim IntPar As Integer
            Dim DblPar As Double
            Dim StrPar As String

            For iloop = 0 To upperLimit

                DoConvertions(LineItem(iloop), StrPar, IntPar, DblPar)

                Select Case iloop
                    Case 0
                        If Not StrPar = CompType.SOTFL Then
                            Throw New ArgumentOutOfRangeException()
                        End If
                    Case 1 : ThisDoc.Comp.Pins.Pin1Loc = IntPar
                    Case 2 : ThisDoc.Comp.Pins.PinOrder = IntPar
                    Case 3 : ThisDoc.Comp.Pins.ShowType = IntPar
                    Case 4 : ThisDoc.Comp.Pins.SigPos = ReparsePinString(StrPar)
                        Calculations.CreateShowArray(ThisDoc.Comp.Pins, StrPar)
                    Case 5 : ThisDoc.Comp.Dimens.Pitch = DblPar
                    Case 6 : ThisDoc.Comp.Pins.SigPos = IntPar
                    Case 7 : ThisDoc.Comp.Pins.SigTtl = IntPar
                    Case 8 : ThisDoc.Comp.Dimens.L1.min = DblPar
                    Case 9 : ThisDoc.Comp.Dimens.L1.max = DblPar
                    Case 10 : ThisDoc.Comp.Dimens.T1.min = DblPar
                    Case 11 : ThisDoc.Comp.Dimens.T1.max = DblPar
                    Case 12 : ThisDoc.Comp.Dimens.W1.min = DblPar
                    Case 13 : ThisDoc.Comp.Dimens.W1.max = DblPar
                    Case 14 : ThisDoc.Comp.Dimens.A.min = DblPar
                    Case 15 : ThisDoc.Comp.Dimens.A.max = DblPar
                    Case 16 : ThisDoc.Comp.Dimens.B.min = DblPar
                    Case 17 : ThisDoc.Comp.Dimens.B.max = DblPar
                    Case 18 : ThisDoc.Comp.Dimens.H1.max = DblPar
                End Select
            Next

            ' With no tab fields to read, the flag is cleared once the loop completes.
            ThisDoc.Comp.Misc.hasThermalTab = False

        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reads a 23-field CQFP record (upperLimit 22) that carries Pins.A and Pins.B as separate
    ''' integers in place of a single SigPos field, and adds L2 limits. SigPos is computed from
    ''' Pins.A and Pins.B after the loop.
    ''' </summary>
    Public Sub ExtractCQFPComp(ByVal upperLimit As Integer, ByVal LineItem() As String)

        VerifyCompDataQuantity(upperLimit, 22, -1, -1, -1, -1)

        Try
            Dim iloop As Integer
            Dim IntPar As Integer
            Dim DblPar As Double
            Dim StrPar As String

            For iloop = 0 To upperLimit

                DoConvertions(LineItem(iloop), StrPar, IntPar, DblPar)

                Select Case iloop
                    Case 0
                        If Not StrPar = CompType.CQFP Then
                            Throw New ArgumentOutOfRangeException()
                        End If
                    Case 1 : ThisDoc.Comp.Pins.Pin1Loc = IntPar
                    Case 2 : ThisDoc.Comp.Pins.PinOrder = IntPar
                    Case 3 : ThisDoc.Comp.Pins.ShowType = IntPar
                    ' The SigPos set here from the pin string is overwritten after the loop by the
                    ' product of Pins.A and Pins.B.
                    Case 4 : ThisDoc.Comp.Pins.SigPos = ReparsePinString(StrPar)
                        Calculations.CreateShowArray(ThisDoc.Comp.Pins, StrPar)
                    Case 5 : ThisDoc.Comp.Dimens.Pitch = DblPar
                    Case 6 : ThisDoc.Comp.Pins.A = IntPar
                    Case 7 : ThisDoc.Comp.Pins.B = IntPar
                    ' Because Pins.A and Pins.B take fields 6 and 7, SigTtl moves to field 8, one
                    ' place later than in the SOT23 layout.
                    Case 8 : ThisDoc.Comp.Pins.SigTtl = IntPar
                    Case 9 : ThisDoc.Comp.Dimens.L1.min = DblPar
                    Case 10 : ThisDoc.Comp.Dimens.L1.max = DblPar
                    Case 11 : ThisDoc.Comp.Dimens.L2.min = DblPar
                    Case 12 : ThisDoc.Comp.Dimens.L2.max = DblPar
                    Case 13 : ThisDoc.Comp.Dimens.T1.min = DblPar
                    Case 14 : ThisDoc.Comp.Dimens.T1.max = DblPar
                    Case 15 : ThisDoc.Comp.Dimens.W1.min = DblPar
                    Case 16 : ThisDoc.Comp.Dimens.W1.max = DblPar
                    Case 17 : ThisDoc.Comp.Dimens.A.min = DblPar
                    Case 18 : ThisDoc.Comp.Dimens.A.max = DblPar
                    Case 19 : ThisDoc.Comp.Dimens.B.min = DblPar
                    Case 20 : ThisDoc.Comp.Dimens.B.max = DblPar
                    Case 21 : ThisDoc.Comp.Dimens.H1.max = DblPar
                    Case 22 : ThisDoc.Comp.Dimens.K.min = DblPar
                End Select
            Next

            ThisDoc.Comp.Misc.hasThermalTab = False
            ' The product of the two integer fields becomes SigPos: for example, 4 and 11 give 44,
            ' and a zero in either gives 0. This runs only if the loop finished without an
            ' exception; otherwise SigPos keeps the field 4 value, if that field was reached.
            ThisDoc.Comp.Pins.SigPos = ThisDoc.Comp.Pins.A * ThisDoc.Comp.Pins.B

        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reads a 20-field LCC record (upperLimit 19) laid out like CQFP up to W1, followed by T2
    ''' limits and H1.max. It has no Dimens.A, Dimens.B or K.min fields.
    ''' </summary>
    Public Sub ExtractLCCComp(ByVal upperLimit As Integer, ByVal LineItem() As String)

        VerifyCompDataQuantity(upperLimit, 19, -1, -1, -1, -1)

        Try
            Dim iloop As Integer
            Dim IntPar As Integer
            Dim DblPar As Double
            Dim StrPar As String

            For iloop = 0 To upperLimit

                DoConvertions(LineItem(iloop), StrPar, IntPar, DblPar)

                Select Case iloop
                    Case 0
                        If Not StrPar = CompType.LCC Then
                            Throw New ArgumentOutOfRangeException()
                        End If
                    Case 1 : ThisDoc.Comp.Pins.Pin1Loc = IntPar
                    Case 2 : ThisDoc.Comp.Pins.PinOrder = IntPar
                    Case 3 : ThisDoc.Comp.Pins.ShowType = IntPar
                    Case 4 : ThisDoc.Comp.Pins.SigPos = ReparsePinString(StrPar)
                        Calculations.CreateShowArray(ThisDoc.Comp.Pins, StrPar)
                    Case 5 : ThisDoc.Comp.Dimens.Pitch = DblPar
                    Case 6 : ThisDoc.Comp.Pins.A = IntPar
                    Case 7 : ThisDoc.Comp.Pins.B = IntPar
                    Case 8 : ThisDoc.Comp.Pins.SigTtl = IntPar
                    Case 9 : ThisDoc.Comp.Dimens.L1.min = DblPar
                    Case 10 : ThisDoc.Comp.Dimens.L1.max = DblPar
                    Case 11 : ThisDoc.Comp.Dimens.L2.min = DblPar
                    Case 12 : ThisDoc.Comp.Dimens.L2.max = DblPar
                    Case 13 : ThisDoc.Comp.Dimens.T1.min = DblPar
                    Case 14 : ThisDoc.Comp.Dimens.T1.max = DblPar
                    Case 15 : ThisDoc.Comp.Dimens.W1.min = DblPar
                    Case 16 : ThisDoc.Comp.Dimens.W1.max = DblPar
                    Case 17 : ThisDoc.Comp.Dimens.T2.min = DblPar
                    Case 18 : ThisDoc.Comp.Dimens.T2.max = DblPar
                    Case 19 : ThisDoc.Comp.Dimens.H1.max = DblPar
                End Select
            Next

            ThisDoc.Comp.Misc.hasThermalTab = False
            ' As in the CQFP reader, SigPos becomes Pins.A times Pins.B and replaces the
            ' pin-string value; for example, 5 and 5 give 25.
            ThisDoc.Comp.Pins.SigPos = ThisDoc.Comp.Pins.A * ThisDoc.Comp.Pins.B

        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try

    End Sub

#End Region

End Module
