' Reads one split data record per package type (TO cylinder, DIP, DIP-S, through-hole oscillator,
' PGA, axial, radial) into the shared Globals.ThisDoc.Comp object, filling its Pins, Dimens and
' Misc members and, for axial and radial, LandPrefix. Each routine calls VerifyCompDataQuantity
' with the upper indexes it accepts, then walks LineItem from index 0 to upperLimit. DoConvertions
' turns each field into string, integer and double forms, and the field's position picks which
' form is stored and where. Field 0 must equal the routine's CompType value. Routines that take
' two lengths read L1 from the longer form and derive TC.nom after the loop, but read TC.nom
' directly from the shorter form. Exceptions inside the loop are reported and not rethrown.
Imports LP_Misc.Rounding
Imports XCAM.DB
Imports XCAM.DB.HInfo
Imports LP_Wizard.Calculations
Imports XCAM.Conv


Partial Module Extract
#Region "Through Hole Components"
#Region "Extract Component Pages"
    '''/////////////////////////////////////////////////////////////////////////////
    '''<summary>
    ''' Parse a Thru hole TO cylinder component.
    ''' Uses fields 1 to 16.
    ''' 
    '''Upper limit = 16.
    '''</summary>
    '''<param name="upperLimit"></param>
    '''<param name="LineItem"></param>
    ''' <remarks></remarks>
    '''/////////////////////////////////////////////////////////////////////////////
    Public Sub ExtractTh_TOCylComp(ByVal upperLimit As Integer, _
                   ByVal LineItem() As String)

        ' Called before the Try, so anything this check throws goes to the caller and not to the
        ' Catch below. 16 is the only upper index passed here, and the other four arguments are
        ' -1. The routines below that accept two record lengths pass their second length in the
        ' next argument.
        VerifyCompDataQuantity(upperLimit, 16, -1, -1, -1, -1)

        Dim i As Integer

        ' These three locals are reused for every field. DoConvertions writes them from
        ' LineItem(i) on each pass, and each Case reads only the form it needs.
        Dim strItemValue As String
        Dim intItemValue As Integer
        Dim dblItemValue As Double

        ' An exception at any field ends the parse at that point, including an index past the end
        ' of LineItem when upperLimit is larger than the array. Members written from earlier
        ' fields stay in Globals.ThisDoc.Comp.
        Try
            ' The loop index is also the field's position in the record. If an index has no Case
            ' below, its field is converted and then ignored.
            For i = 0 To upperLimit
                DoConvertions(LineItem(i), strItemValue, intItemValue, dblItemValue)

                Select Case i
                    Case 0
                        '！宣言が正しいか確認
                        If strItemValue <> Globals.CompType.TH_TOCyl Then
                            ' Raised when field 0 names a different component type. This routine's
                            ' own Catch handles it. Because field 0 is read first, no member of
                            ' Comp has been written when it fires.
                            Throw New ArgumentOutOfRangeException()
                        End If
                    Case 1
                        Globals.ThisDoc.Comp.Pins.PinOrder = intItemValue   'PinOrder
                    Case 2
                        Globals.ThisDoc.Comp.Pins.ShowType = intItemValue   'ShowType
                    Case 3
                        ' ReparsePinString gives the value for SigPos. CreateShowArray then
                        ' receives the Pins object and the same unparsed field text, so both calls
                        ' see the original string.
                        Globals.ThisDoc.Comp.Pins.SigPos = ReparsePinString(strItemValue)   'SigPos
                        Call CreateShowArray(Globals.ThisDoc.Comp.Pins, strItemValue)
                    Case 4
                        Globals.ThisDoc.Comp.Dimens.Pitch = dblItemValue   'Pitch
                    Case 5
                        Globals.ThisDoc.Comp.Pins.SigPos = intItemValue   'SigPos
                    Case 6
                        Globals.ThisDoc.Comp.Pins.SigTtl = intItemValue   'SigTtl
                    Case 7
                        ' Only 0 and 1 are mapped. Any other integer leaves Polarized as it was
                        ' before this record was read.
                        Select Case intItemValue
                            Case 0   'Polarized
                                Globals.ThisDoc.Comp.Misc.Polarized = False
                            Case 1
                                Globals.ThisDoc.Comp.Misc.Polarized = True
                        End Select
                    Case 8
                        ' PolAngle is stored as an integer, so a fractional angle in the field
                        ' reaches here only in the form DoConvertions gives it.
                        Globals.ThisDoc.Comp.Misc.PolAngle = intItemValue   'PolAngle
                    Case 9
                        Globals.ThisDoc.Comp.Dimens.A.min = dblItemValue   'A min
                    Case 10
                        Globals.ThisDoc.Comp.Dimens.A.max = dblItemValue   'A max
                    Case 11
                        Globals.ThisDoc.Comp.Dimens.B.min = dblItemValue   'B min
                    Case 12
                        Globals.ThisDoc.Comp.Dimens.B.max = dblItemValue   'B max
                    Case 13
                        Globals.ThisDoc.Comp.Dimens.d2.min = dblItemValue   'd2 min
                    Case 14
                        Globals.ThisDoc.Comp.Dimens.d2.max = dblItemValue   'd2 max
                    Case 15
                        ' Only the maximum of H1 is read. H1.min is not set by this routine.
                        Globals.ThisDoc.Comp.Dimens.H1.max = dblItemValue   'H1,max
                    Case 16
                        '!合わせておく for backward compatibility
                        Globals.ThisDoc.Comp.Dimens.K.min = dblItemValue   'K min
                End Select
            Next
        Catch ex As Exception
            ' The exception is reported and swallowed, so the sub returns normally and the caller
            ' gets no sign that only some fields were applied.
            Utilities.ReportExceptionCatched(ex)
        End Try
    End Sub

    Public Sub ExtractDIPComp(ByVal upperLimit As Integer, _
        ByVal LineItem() As String)

        ' Two lengths are accepted: upper index 20 (21 fields) and 19 (20 fields). Any other value
        ' that gets past this check matches neither branch below, so no member is written.
        VerifyCompDataQuantity(upperLimit, 19, 20, -1, -1, -1)
        Dim i As Integer

        Dim strItemValue As String
        Dim intItemValue As Integer
        Dim dblItemValue As Double

        Try
            ' In the 21-field form, fields 8 and 9 hold L1 min and max. From T1 min on, each field
            ' is one index later than in the 20-field form, which has TC spacing at field 8.
            If upperLimit = 20 Then   'Logic to parse a regular DIP
                For i = 0 To upperLimit
                    DoConvertions(LineItem(i), strItemValue, intItemValue, dblItemValue)

                    Select Case i
                        Case 0
                            '！宣言が正しいか確認
                            If strItemValue <> Globals.CompType.DIP Then
                                Throw New ArgumentOutOfRangeException()
                            End If
                        Case 1
                            ' Pin1Loc comes before PinOrder here, so each later field is one index
                            ' after its position in ExtractTh_TOCylComp.
                            Globals.ThisDoc.Comp.Pins.Pin1Loc = intItemValue   'Pin1Loc
                        Case 2
                            Globals.ThisDoc.Comp.Pins.PinOrder = intItemValue   'PinOrder
                        Case 3
                            Globals.ThisDoc.Comp.Pins.ShowType = intItemValue   'ShowType
                        Case 4
                            Globals.ThisDoc.Comp.Pins.SigPos = ReparsePinString(strItemValue)   'SigPos
                            Call CreateShowArray(Globals.ThisDoc.Comp.Pins, strItemValue)
                        Case 5
                            Globals.ThisDoc.Comp.Dimens.Pitch = dblItemValue   'Pitch
                        Case 6
                            Globals.ThisDoc.Comp.Pins.SigPos = intItemValue   'SigPos
                        Case 7
                            Globals.ThisDoc.Comp.Pins.SigTtl = intItemValue   'SigTtl
                        Case 8
                            Globals.ThisDoc.Comp.Dimens.L1.min = dblItemValue   'L1 min
                        Case 9
                            Globals.ThisDoc.Comp.Dimens.L1.max = dblItemValue   'L1 max
                        Case 10
                            Globals.ThisDoc.Comp.Dimens.T1.min = dblItemValue   'T1 min
                        Case 11
                            Globals.ThisDoc.Comp.Dimens.T1.max = dblItemValue   'T1 max
                        Case 12
                            Globals.ThisDoc.Comp.Dimens.W1.min = dblItemValue   'W1 min
                        Case 13
                            Globals.ThisDoc.Comp.Dimens.W1.max = dblItemValue   'W1 max
                        Case 14
                            Globals.ThisDoc.Comp.Dimens.A.min = dblItemValue   'A min
                        Case 15
                            Globals.ThisDoc.Comp.Dimens.A.max = dblItemValue   'A max
                        Case 16
                            Globals.ThisDoc.Comp.Dimens.B.min = dblItemValue   'B min
                        Case 17
                            Globals.ThisDoc.Comp.Dimens.B.max = dblItemValue   'B max
                        Case 18
                            Globals.ThisDoc.Comp.Dimens.H1.max = dblItemValue   'H1,max
                        Case 19
                            Globals.ThisDoc.Comp.Dimens.h2.max = dblItemValue   'H2,max
                        Case 20
                            '合わせておく for backward compatibility
                            Globals.ThisDoc.Comp.Dimens.K.min = dblItemValue   'K min
                    End Select
                Next

                ' Runs after the loop because it needs both L1 min (field 8) and L1 max (field 9).
                ' CalcNom combines the two, and RoundOff is applied with 1.27 as its second
                ' argument. Any TC.nom left from earlier is replaced.
                Globals.ThisDoc.Comp.Dimens.TC.nom = RoundOff(CalcNom(Globals.ThisDoc.Comp.Dimens.L1.min, Globals.ThisDoc.Comp.Dimens.L1.max), 1.27)   'TC spacing

            ElseIf upperLimit = 19 Then
                ' Short form: TC.nom comes straight from field 8 and nothing is derived after the
                ' loop. This record does not touch the L1 members.
                For i = 0 To upperLimit

                    DoConvertions(LineItem(i), strItemValue, intItemValue, dblItemValue)

                    Select Case i
                        Case 0
                            '！宣言が正しいか確認
                            If strItemValue <> Globals.CompType.DIP Then
                                Throw New ArgumentOutOfRangeException()
                            End If

                        Case 1
                            Globals.ThisDoc.Comp.Pins.Pin1Loc = intItemValue   'Pin1Loc
                        Case 2
                            Globals.ThisDoc.Comp.Pins.PinOrder = intItemValue   'PinOrder
                        Case 3
                            Globals.ThisDoc.Comp.Pins.ShowType = intItemValue   'ShowType
                        Case 4
                            Globals.ThisDoc.Comp.Pins.SigPos = ReparsePinString(strItemValue)   'SigPos
                            Call CreateShowArray(Globals.ThisDoc.Comp.Pins, strItemValue)
                        Case 5
                            Globals.ThisDoc.Comp.Dimens.Pitch = dblItemValue   'Pitch
                        Case 6
                            Globals.ThisDoc.Comp.Pins.SigPos = intItemValue   'SigPos
                        Case 7
                            Globals.ThisDoc.Comp.Pins.SigTtl = intItemValue   'SigTtl
                        Case 8
                            ' In this form this field is the only source of TC.nom. A value that
                            ' gets here is stored as given, with no rounding.
                            Globals.ThisDoc.Comp.Dimens.TC.nom = dblItemValue   'TC spacing
                        Case 9
                            Globals.ThisDoc.Comp.Dimens.T1.min = dblItemValue   'T1 min
                        Case 10
                            Globals.ThisDoc.Comp.Dimens.T1.max = dblItemValue   'T1 max
                        Case 11
                            Globals.ThisDoc.Comp.Dimens.W1.min = dblItemValue   'W1 min
                        Case 12
                            Globals.ThisDoc.Comp.Dimens.W1.max = dblItemValue   'W1 max
                        Case 13
                            Globals.ThisDoc.Comp.Dimens.A.min = dblItemValue   'A min
                        Case 14
                            Globals.ThisDoc.Comp.Dimens.A.max = dblItemValue   'A max
                        Case 15
                            Globals.ThisDoc.Comp.Dimens.B.min = dblItemValue   'B min
                        Case 16
                            Globals.ThisDoc.Comp.Dimens.B.max = dblItemValue   'B max
                        Case 17
                            Globals.ThisDoc.Comp.Dimens.H1.max = dblItemValue   'H1,max
                        Case 18
                            ' h2.max is read in both DIP forms, while the TO-cylinder record has
                            ' no h2 field.
                            Globals.ThisDoc.Comp.Dimens.h2.max = dblItemValue   'H2,max
                        Case 19
                            '合わせておく for backward compatibility
                            Globals.ThisDoc.Comp.Dimens.K.min = dblItemValue   'K min
                    End Select
                Next
            End If
        Catch ex As Exception
            ' As above, the exception is only reported. A DIP record rejected at field 0 leaves
            ' Comp exactly as it was.
            Utilities.ReportExceptionCatched(ex)
        End Try
    End Sub

    Public Sub ExtractDIPSComp(ByVal upperLimit As Integer, _
        ByVal LineItem() As String)

        ' Upper index 21 or 20. Field 1 is LeadShp, so each later field is one index after its
        ' place in the matching ExtractDIPComp form.
        VerifyCompDataQuantity(upperLimit, 20, 21, -1, -1, -1)
        Dim i As Integer

        Dim strItemValue As String
        Dim intItemValue As Integer
        Dim dblItemValue As Double

        Try
            ' The 22-field form carries L1 min and max at fields 9 and 10, and TC.nom is derived
            ' from them after the loop.
            If upperLimit = 21 Then   'Logic to parse a regular Dip-S
                For i = 0 To upperLimit
                    DoConvertions(LineItem(i), strItemValue, intItemValue, dblItemValue)

                    Select Case i
                        Case 0
                            '！宣言が正しいか確認
                            If strItemValue <> Globals.CompType.DIPS Then
                                Throw New ArgumentOutOfRangeException()
                            End If

                        Case 1
                            ' LeadShp is stored as an integer in both DIP-S forms, at field 1,
                            ' before Pin1Loc.
                            Globals.ThisDoc.Comp.Misc.LeadShp = intItemValue  'LeadShp
                        Case 2
                            Globals.ThisDoc.Comp.Pins.Pin1Loc = intItemValue   'Pin1Loc
                        Case 3
                            Globals.ThisDoc.Comp.Pins.PinOrder = intItemValue   'PinOrder
                        Case 4
                            Globals.ThisDoc.Comp.Pins.ShowType = intItemValue   'ShowType
                        Case 5
                            Globals.ThisDoc.Comp.Pins.SigPos = ReparsePinString(strItemValue)   'SigPos
                            Call CreateShowArray(Globals.ThisDoc.Comp.Pins, strItemValue)
                        Case 6
                            Globals.ThisDoc.Comp.Dimens.Pitch = dblItemValue   'Pitch
                        Case 7
                            Globals.ThisDoc.Comp.Pins.SigPos = intItemValue   'SigPos
                        Case 8
                            Globals.ThisDoc.Comp.Pins.SigTtl = intItemValue   'SigTtl
                        Case 9                            '"Minimum Seating Plane To Solder End (L1)"
                            Globals.ThisDoc.Comp.Dimens.L1.min = dblItemValue   'L1 min
                        Case 10                            '"Maximum Seating Plane To Solder End (L1)"
                            Globals.ThisDoc.Comp.Dimens.L1.max = dblItemValue   'L1 max
                        Case 11                            '"Minimum End Height (T1)"
                            Globals.ThisDoc.Comp.Dimens.T1.min = dblItemValue   'T1 min
                        Case 12                            '"Maximum End Height (T1)"
                            Globals.ThisDoc.Comp.Dimens.T1.max = dblItemValue   'T1 max
                        Case 13                            '"Minimum Solder End Width (lead width)"
                            ' The lead width field fills both d2.min and W1.min with the same
                            ' value, so code that reads either member after a DIP-S parse sees the
                            ' lead width.
                            Globals.ThisDoc.Comp.Dimens.d2.min = dblItemValue   'd2 min
                            Globals.ThisDoc.Comp.Dimens.W1.min = dblItemValue   'W1 min
                        Case 14                            '"Maximum Solder End Width (lead width)"
                            Globals.ThisDoc.Comp.Dimens.d2.max = dblItemValue   'd2 max
                            ' Same pairing for the maximum: d2.max and W1.max end up equal.
                            Globals.ThisDoc.Comp.Dimens.W1.max = dblItemValue   'W1 max
                        Case 15                            '"Minimum Body Length (A)"
                            Globals.ThisDoc.Comp.Dimens.A.min = dblItemValue   'A min
                        Case 16                            '"Maximum Body Length (A)"
                            Globals.ThisDoc.Comp.Dimens.A.max = dblItemValue   'A max
                        Case 17                            '"Minimum Body Width, Exc. Solder Ends (B)"
                            Globals.ThisDoc.Comp.Dimens.B.min = dblItemValue   'B min
                        Case 18                            '"Maximum Body Width, Exc. Solder Ends (B)"
                            Globals.ThisDoc.Comp.Dimens.B.max = dblItemValue   'B max
                        Case 19                            '"Specified Maximum Overall Height (H1)"
                            Globals.ThisDoc.Comp.Dimens.H1.max = dblItemValue   'H1,max
                        Case 20
                            Globals.ThisDoc.Comp.Dimens.h2.max = dblItemValue   'H2,max
                        Case 21
                            '合わせておく for backward compatibility
                            Globals.ThisDoc.Comp.Dimens.K.min = dblItemValue   'K min
                    End Select
                Next

                ' Computed after the loop from L1 min (field 9) and L1 max (field 10), the same
                ' way as for DIP. It replaces any TC.nom set earlier.
                Globals.ThisDoc.Comp.Dimens.TC.nom = RoundOff(CalcNom(Globals.ThisDoc.Comp.Dimens.L1.min, Globals.ThisDoc.Comp.Dimens.L1.max), 1.27)    'TC spacing
            ElseIf upperLimit = 20 Then
                ' Short DIP-S form: TC.nom comes directly from field 9. From T1 min on, fields are
                ' one index earlier than in the long form.
                For i = 0 To upperLimit

                    DoConvertions(LineItem(i), strItemValue, intItemValue, dblItemValue)

                    Select Case i
                        Case 0
                            '！宣言が正しいか確認
                            If strItemValue <> Globals.CompType.DIPS Then
                                Throw New ArgumentOutOfRangeException()
                            End If

                        Case 1
                            Globals.ThisDoc.Comp.Misc.LeadShp = intItemValue  'LeadShp
                        Case 2
                            Globals.ThisDoc.Comp.Pins.Pin1Loc = intItemValue   'Pin1Loc
                        Case 3
                            Globals.ThisDoc.Comp.Pins.PinOrder = intItemValue   'PinOrder
                        Case 4
                            Globals.ThisDoc.Comp.Pins.ShowType = intItemValue   'ShowType
                        Case 5
                            Globals.ThisDoc.Comp.Pins.SigPos = ReparsePinString(strItemValue)   'SigPos
                            Call CreateShowArray(Globals.ThisDoc.Comp.Pins, strItemValue)
                        Case 6
                            Globals.ThisDoc.Comp.Dimens.Pitch = dblItemValue   'Pitch
                        Case 7
                            Globals.ThisDoc.Comp.Pins.SigPos = intItemValue   'SigPos
                        Case 8
                            Globals.ThisDoc.Comp.Pins.SigTtl = intItemValue   'SigTtl
                        Case 9
                            ' The L1 members are not written in this branch. They keep whatever
                            ' value they had before this record.
                            Globals.ThisDoc.Comp.Dimens.TC.nom = dblItemValue   'TC spacing
                        Case 10
                            Globals.ThisDoc.Comp.Dimens.T1.min = dblItemValue   'T1 min
                        Case 11
                            Globals.ThisDoc.Comp.Dimens.T1.max = dblItemValue   'T1 max
                        Case 12
                            ' As in the long form, one field sets both d2.min and W1.min.
                            Globals.ThisDoc.Comp.Dimens.d2.min = dblItemValue   'd2 min
                            Globals.ThisDoc.Comp.Dimens.W1.min = dblItemValue   'W1 min
                        Case 13
                            Globals.ThisDoc.Comp.Dimens.d2.max = dblItemValue   'd2 max
                            Globals.ThisDoc.Comp.Dimens.W1.max = dblItemValue   'W1 max
                        Case 14
                            Globals.ThisDoc.Comp.Dimens.A.min = dblItemValue   'A min
                        Case 15
                            Globals.ThisDoc.Comp.Dimens.A.max = dblItemValue   'A max
                        Case 16
                            Globals.ThisDoc.Comp.Dimens.B.min = dblItemValue   'B min
                        Case 17
                            Globals.ThisDoc.Comp.Dimens.B.max = dblItemValue   'B max
                        Case 18
                            Globals.ThisDoc.Comp.Dimens.H1.max = dblItemValue   'H1,max
                        Case 19
                            Globals.ThisDoc.Comp.Dimens.h2.max = dblItemValue   'H2,max
                        Case 20
                            '合わせておく for backward compatibility
                            Globals.ThisDoc.Comp.Dimens.K.min = dblItemValue   'K min
                    End Select
                Next
            End If
        Catch ex As Exception
            ' Reports without rethrowing, so a failure part way through leaves the fields before
            ' the failing index applied.
            Utilities.ReportExceptionCatched(ex)
        End Try
    End Sub

    Public Sub ExtractTh_OSCComp(ByVal upperLimit As Integer, _
        ByVal LineItem() As String)

        ' Upper index 17 or 16. The oscillator record has no T1 or W1 fields and reads d2 min and
        ' max after the L1 or TC fields.
        VerifyCompDataQuantity(upperLimit, 16, 17, -1, -1, -1)
        Dim i As Integer

        Dim strItemValue As String
        Dim intItemValue As Integer
        Dim dblItemValue As Double

        Try
            ' The 18-field form gives L1 min and max at fields 8 and 9. TC.nom is derived from
            ' them once the loop ends.
            If upperLimit = 17 Then   'Logic to parse Thru hole Oscillator
                For i = 0 To upperLimit
                    DoConvertions(LineItem(i), strItemValue, intItemValue, dblItemValue)

                    Select Case i
                        Case 0
                            '！宣言が正しいか確認
                            If strItemValue <> Globals.CompType.TH_OSC Then
                                Throw New ArgumentOutOfRangeException()
                            End If

                        Case 1
                            Globals.ThisDoc.Comp.Pins.Pin1Loc = intItemValue   'Pin1Loc
                        Case 2
                            Globals.ThisDoc.Comp.Pins.PinOrder = intItemValue   'PinOrder
                        Case 3
                            Globals.ThisDoc.Comp.Pins.ShowType = intItemValue   'ShowType
                        Case 4
                            Globals.ThisDoc.Comp.Pins.SigPos = ReparsePinString(strItemValue)   'SigPos
                            Call CreateShowArray(Globals.ThisDoc.Comp.Pins, strItemValue)
                        Case 5
                            Globals.ThisDoc.Comp.Dimens.Pitch = dblItemValue   'Pitch
                        Case 6
                            Globals.ThisDoc.Comp.Pins.SigPos = intItemValue   'SigPos
                        Case 7
                            Globals.ThisDoc.Comp.Pins.SigTtl = intItemValue   'SigTtl
                        Case 8
                            Globals.ThisDoc.Comp.Dimens.L1.min = dblItemValue   'L1 min
                        Case 9
                            Globals.ThisDoc.Comp.Dimens.L1.max = dblItemValue   'L1 max
                        Case 10
                            ' d2 follows L1 directly here, unlike DIP, where T1 and W1 come
                            ' between.
                            Globals.ThisDoc.Comp.Dimens.d2.min = dblItemValue   'd2 min
                        Case 11
                            Globals.ThisDoc.Comp.Dimens.d2.max = dblItemValue   'd2 max
                        Case 12
                            Globals.ThisDoc.Comp.Dimens.A.min = dblItemValue   'A min
                        Case 13
                            Globals.ThisDoc.Comp.Dimens.A.max = dblItemValue   'A max
                        Case 14
                            Globals.ThisDoc.Comp.Dimens.B.min = dblItemValue   'B min
                        Case 15
                            Globals.ThisDoc.Comp.Dimens.B.max = dblItemValue   'B max
                        Case 16
                            Globals.ThisDoc.Comp.Dimens.H1.max = dblItemValue   'H1,max
                        Case 17
                            '合わせておく for backward compatibility
                            Globals.ThisDoc.Comp.Dimens.K.min = dblItemValue   'K min
                    End Select
                Next
                ' Same derivation as the DIP routines, from L1 min and max. The extra outer
                ' parentheses do not change the value.
                Globals.ThisDoc.Comp.Dimens.TC.nom = (RoundOff(CalcNom(Globals.ThisDoc.Comp.Dimens.L1.min, Globals.ThisDoc.Comp.Dimens.L1.max), 1.27))   'TC spacing

            ElseIf upperLimit = 16 Then
                ' Short oscillator form: TC.nom is read from field 8. d2 moves to fields 9 and 10,
                ' and every later field is one index earlier.
                For i = 0 To upperLimit

                    DoConvertions(LineItem(i), strItemValue, intItemValue, dblItemValue)

                    Select Case i
                        Case 0
                            '！宣言が正しいか確認
                            If strItemValue <> Globals.CompType.TH_OSC Then
                                Throw New ArgumentOutOfRangeException()
                            End If

                        Case 1
                            Globals.ThisDoc.Comp.Pins.Pin1Loc = intItemValue   'Pin1Loc
                        Case 2
                            Globals.ThisDoc.Comp.Pins.PinOrder = intItemValue   'PinOrder
                        Case 3
                            Globals.ThisDoc.Comp.Pins.ShowType = intItemValue   'ShowType
                        Case 4
                            Globals.ThisDoc.Comp.Pins.SigPos = ReparsePinString(strItemValue)   'SigPos
                            Call CreateShowArray(Globals.ThisDoc.Comp.Pins, strItemValue)
                        Case 5
                            Globals.ThisDoc.Comp.Dimens.Pitch = dblItemValue   'Pitch
                        Case 6
                            Globals.ThisDoc.Comp.Pins.SigPos = intItemValue   'SigPos
                        Case 7
                            Globals.ThisDoc.Comp.Pins.SigTtl = intItemValue   'SigTtl
                        Case 8
                            Globals.ThisDoc.Comp.Dimens.TC.nom = dblItemValue   'TC spacing
                        Case 9
                            Globals.ThisDoc.Comp.Dimens.d2.min = dblItemValue   'd2 min
                        Case 10
                            Globals.ThisDoc.Comp.Dimens.d2.max = dblItemValue   'd2 max
                        Case 11
                            Globals.ThisDoc.Comp.Dimens.A.min = dblItemValue   'A min
                        Case 12
                            Globals.ThisDoc.Comp.Dimens.A.max = dblItemValue   'A max
                        Case 13
                            Globals.ThisDoc.Comp.Dimens.B.min = dblItemValue   'B min
                        Case 14
                            Globals.ThisDoc.Comp.Dimens.B.max = dblItemValue   'B max
                        Case 15
                            Globals.ThisDoc.Comp.Dimens.H1.max = dblItemValue   'H1,max
                        Case 16
                            '合わせておく for backward compatibility
                            Globals.ThisDoc.Comp.Dimens.K.min = dblItemValue   'K min
                    End Select
                Next
            End If
        Catch ex As Exception
            ' Reported and swallowed. If upperLimit is neither 16 nor 17, the routine does nothing
            ' and reaches here without an exception.
            Utilities.ReportExceptionCatched(ex)
        End Try
    End Sub
#End Region

#End Region

#Region "Surface Mount Components"
#Region "Extract Component Pages"
    '''/////////////////////////////////////////////////////////////////////////////
    ''' <summary>
    ''' Parse a pin grid array component.
    ''' Upper limit = 14.
    '''</summary>
    '''<param name="upperLimit"></param>
    '''<param name="LineItem"></param>
    '''<remarks></remarks>
    '''/////////////////////////////////////////////////////////////////////////////
    Public Sub ExtractPGAComp(ByVal upperLimit As Integer,
                              ByVal LineItem As String())

        ' 14 is the only upper index passed, so a PGA record has 15 fields.
        VerifyCompDataQuantity(upperLimit, 14, -1, -1, -1, -1)
        Dim i As Integer

        Dim strItemValue As String
        Dim intItemValue As Integer
        Dim dblItemValue As Double

        Try
            ' Set before the loop and never read from the record, so every PGA parsed here gets
            ' ShowType 0, even if field 0 then fails the type check.
            Globals.ThisDoc.Comp.Pins.ShowType = 0
            For i = 0 To upperLimit

                DoConvertions(LineItem(i), strItemValue, intItemValue, dblItemValue)

                Select Case i
                    Case 0
                        '！宣言が正しいか確認
                        If strItemValue <> Globals.CompType.PGA Then
                            Throw New ArgumentOutOfRangeException()
                        End If

                    Case 1
                        ' The pin list is the first field after the type here, not the fourth or
                        ' fifth as in the through-hole records.
                        Globals.ThisDoc.Comp.Pins.SigPos = ReparsePinString(strItemValue)   'SigPos
                        Call CreateShowArray(Globals.ThisDoc.Comp.Pins, strItemValue)
                    Case 2
                        Globals.ThisDoc.Comp.Pins.AlphaNum = intItemValue 'AlphaNum
                    Case 3
                        ' Each pitch is followed by its count: field 3 pairs with field 4 for
                        ' rows, and field 5 with field 6 for columns.
                        Globals.ThisDoc.Comp.Dimens.PitchRow = dblItemValue   'Pitch Row
                    Case 4
                        Globals.ThisDoc.Comp.Pins.Row = intItemValue   'Number of rows
                    Case 5
                        Globals.ThisDoc.Comp.Dimens.PitchCol = dblItemValue   'Pitch Col
                    Case 6
                        Globals.ThisDoc.Comp.Pins.Col = intItemValue   'Number of columns
                    Case 7
                        ' SigTtl is stored from field 7 independently of the row and column
                        ' counts. Nothing here checks it against them.
                        Globals.ThisDoc.Comp.Pins.SigTtl = intItemValue   'SigTtl
                    Case 8
                        Globals.ThisDoc.Comp.Dimens.A.min = dblItemValue   'A min
                    Case 9
                        Globals.ThisDoc.Comp.Dimens.A.max = dblItemValue   'A max
                    Case 10
                        Globals.ThisDoc.Comp.Dimens.B.min = dblItemValue   'B min
                    Case 11
                        Globals.ThisDoc.Comp.Dimens.B.max = dblItemValue   'B max
                    Case 12
                        Globals.ThisDoc.Comp.Dimens.H1.max = dblItemValue   'H1,max
                    Case 13
                        ' d2 is the last pair in this record, after H1.max, while most of the
                        ' other routines read d2 before the body dimensions.
                        Globals.ThisDoc.Comp.Dimens.d2.min = dblItemValue   'd2 min
                    Case 14
                        Globals.ThisDoc.Comp.Dimens.d2.max = dblItemValue   'd2 max
                End Select
            Next

            ' Replaces the SigPos parsed from field 1 with rows times columns from fields 4 and 6.
            ' For example, 10 rows and 12 columns give 120. This runs only when the loop finishes
            ' without an exception.
            Globals.ThisDoc.Comp.Pins.SigPos = Globals.ThisDoc.Comp.Pins.Row * Globals.ThisDoc.Comp.Pins.Col

        Catch ex As Exception
            ' If an exception ends the loop, the SigPos from field 1 stays in place because the
            ' multiplication above is skipped.
            Utilities.ReportExceptionCatched(ex)
        End Try
    End Sub

    Public Sub ExtractAxialComp(ByVal upperLimit As Integer, _
        ByVal LineItem() As String)

        ' 13 is the only upper index passed. This record has no pin order, pitch or show-type
        ' fields.
        VerifyCompDataQuantity(upperLimit, 13, -1, -1, -1, -1)
        Dim i As Integer

        Dim strItemValue As String
        Dim intItemValue As Integer
        Dim dblItemValue As Double

        Try

            For i = 0 To upperLimit

                DoConvertions(LineItem(i), strItemValue, intItemValue, dblItemValue)

                Select Case i
                    Case 0
                        '！宣言が正しいか確認
                        If strItemValue <> Globals.CompType.Axial Then
                            Throw New ArgumentOutOfRangeException()
                        End If
                    Case 1
                        ' LandPrefix keeps the string form of field 1 as given.
                        Globals.ThisDoc.Comp.LandPrefix = strItemValue   'Landpref
                    Case 2
                        Globals.ThisDoc.Comp.Misc.BodyStyle = intItemValue   'BodyStyle
                    Case 3
                        ' MountStyle is read only in the axial record. Radial goes from BodyStyle
                        ' straight to PinPol.
                        Globals.ThisDoc.Comp.Misc.MountStyle = intItemValue  'MountStyle
                    Case 4
                        Globals.ThisDoc.Comp.Pins.PinPol = intItemValue 'PinPol
                    Case 5
                        Globals.ThisDoc.Comp.Dimens.L1.min = dblItemValue   'L1 min
                    Case 6
                        Globals.ThisDoc.Comp.Dimens.L1.max = dblItemValue   'L1 max
                    Case 7
                        ' One pair of fields fills both D1 and T1, so the two minimums are equal
                        ' after this routine runs.
                        Globals.ThisDoc.Comp.Dimens.D1.min = dblItemValue   'D1 min
                        Globals.ThisDoc.Comp.Dimens.T1.min = dblItemValue   'T1 min
                    Case 8
                        ' Same sharing for the maximums: D1.max and T1.max get the value from
                        ' field 8.
                        Globals.ThisDoc.Comp.Dimens.D1.max = dblItemValue   'D1 max
                        Globals.ThisDoc.Comp.Dimens.T1.max = dblItemValue   'T1 max
                    Case 9
                        Globals.ThisDoc.Comp.Dimens.d2.min = dblItemValue   'd2 min
                    Case 10
                        Globals.ThisDoc.Comp.Dimens.d2.max = dblItemValue   'd2 max
                    Case 11
                        Globals.ThisDoc.Comp.Dimens.H1.max = dblItemValue   'H1,max
                    Case 12
                        ' Only the minimum of M is read.
                        Globals.ThisDoc.Comp.Dimens.M.min = dblItemValue   'M min
                    Case 13
                        ' h2.max is the last field here, after M.min. In the DIP routines it comes
                        ' right after H1.max.
                        Globals.ThisDoc.Comp.Dimens.h2.max = dblItemValue   'H2,max
                End Select

            Next
        Catch ex As Exception
            ' Reported and not rethrown, so an axial record cut short leaves the members before
            ' the failing index set.
            Utilities.ReportExceptionCatched(ex)
        End Try

    End Sub

    '''/////////////////////////////////////////////////////////////////////////////
    ''' <summary>
    ''' Parse a radial component.
    ''' Upper limit = 14.
    ''' Uses fields 1 to 14.
    '''</summary>
    '''<param name="upperLimit"></param>
    '''<param name="LineItem"></param>
    '''<remarks></remarks>
    '''/////////////////////////////////////////////////////////////////////////////
    Public Sub ExtractRadComp(ByVal upperLimit As Integer,
                              ByVal LineItem As String())

        ' 14 is the only upper index passed, so a radial record has 15 fields, with K.min as the
        ' last one.
        VerifyCompDataQuantity(upperLimit, 14, -1, -1, -1, -1)
        Dim i As Integer

        Dim strItemValue As String
        Dim intItemValue As Integer
        Dim dblItemValue As Double

        Try

            For i = 0 To upperLimit

                DoConvertions(LineItem(i), strItemValue, intItemValue, dblItemValue)

                Select Case i
                    Case 0
                        '！宣言が正しいか確認
                        If strItemValue <> Globals.CompType.Radial Then
                            Throw New ArgumentOutOfRangeException()
                        End If
                    Case 1
                        ' As in the axial record, field 1 is stored as the raw string in
                        ' LandPrefix.
                        Globals.ThisDoc.Comp.LandPrefix = strItemValue  'Landpref
                    Case 2
                        Globals.ThisDoc.Comp.Misc.BodyStyle = intItemValue   'BodyStyle
                    Case 3
                        Globals.ThisDoc.Comp.Pins.PinPol = intItemValue   'PinPol
                    Case 4
                        ' Only the nominal W1 is read. W1 min and max are not set by this record.
                        Globals.ThisDoc.Comp.Dimens.W1.nom = dblItemValue   'W1 nom
                    Case 5
                        Globals.ThisDoc.Comp.Dimens.L1.min = dblItemValue   'L1 min
                    Case 6
                        Globals.ThisDoc.Comp.Dimens.L1.max = dblItemValue   'L1 max
                    Case 7
                        Globals.ThisDoc.Comp.Dimens.A.min = dblItemValue   'A min
                        ' Fields 7 and 8 each fill both A and D1, so the body length and D1 hold
                        ' the same minimum and maximum after this routine runs.
                        Globals.ThisDoc.Comp.Dimens.D1.min = dblItemValue   'D1 min
                    Case 8
                        Globals.ThisDoc.Comp.Dimens.A.max = dblItemValue   'A max
                        Globals.ThisDoc.Comp.Dimens.D1.max = dblItemValue   'D1 max
                    Case 9
                        Globals.ThisDoc.Comp.Dimens.B.min = dblItemValue   'B min
                    Case 10
                        Globals.ThisDoc.Comp.Dimens.B.max = dblItemValue   'B max
                    Case 11
                        Globals.ThisDoc.Comp.Dimens.d2.min = dblItemValue   'd2 min
                    Case 12
                        Globals.ThisDoc.Comp.Dimens.d2.max = dblItemValue   'd2 max
                    Case 13
                        Globals.ThisDoc.Comp.Dimens.H1.max = dblItemValue   'H1,max
                    Case 14
                        ' K.min is read directly as the final field, the same member the
                        ' through-hole routines fill from their last field.
                        Globals.ThisDoc.Comp.Dimens.K.min = dblItemValue   'K min
                End Select
            Next
        Catch ex As Exception
            ' Reported and swallowed, like the other routines. A type mismatch at field 0 leaves
            ' Comp unchanged.
            Utilities.ReportExceptionCatched(ex)
        End Try
    End Sub
#End Region
#End Region

End Module
