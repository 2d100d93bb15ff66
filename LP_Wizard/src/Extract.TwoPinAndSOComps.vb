' Fills the shared ThisDoc.Comp record from one already-split line of component data, with one
' method per component family that maps item positions to pin settings and min/max dimensions.
' Each method first passes upperLimit to VerifyCompDataQuantity and then walks items 0 to
' upperLimit, converting each one with DoConvertions. Item 0 must match the family's CompType
' code, and each later item is stored by its position. An exception inside the loop goes to
' ReportExceptionCatched rather than escaping, so a bad line can leave ThisDoc.Comp partly
' updated. Some families then set derived or fixed values after the loop, and these depend on the
' loop having filled the dimensions first.
Partial Module Extract
#Region " Extraction functions "
    ''' <summary>
    ''' DIOSV layout, 14 items (upperLimit 13): type code, land prefix, pin order, pitch and pin
    ''' string, then min/max pairs for L1, L2, T1 and W1, and H1 max only. It is Private, unlike the
    ''' other extractors, so only code inside the Extract module can call it.
    ''' </summary>
    Private Sub ExtractDIOSVComp(ByVal upperLimit As Integer, ByVal LineItem() As String)
        ' LineItem comp specific data vars.

        ' ******************************************************************************
        ' ***                                                                      *****
        ' ***  Extraction of the component information from the LineItem() array.  ***
        ' ***                                                                      *****
        ' ******************************************************************************

        ' verify if quantity of data extracted is the value we expected it to be
        VerifyCompDataQuantity(upperLimit, 13, -1, -1, -1, -1)
        ' VerifyCompDataQuantity runs before this Try, so anything it throws reaches the caller
        ' instead of ReportExceptionCatched.
        Try
            ' upperLimit is the last index read, so it must not exceed LineItem's upper bound. A
            ' value that is too large raises IndexOutOfRangeException, which the Catch reports
            ' after the earlier fields have already been written.
            For index As Integer = 0 To upperLimit
                ' Use the DoConversions Sub to fill vars with right type of data
                Dim controlVal As String, CompValue As Integer, dblCompVal As Double
                ' These locals have no initializer, and VB keeps a loop-body local's value from
                ' one pass to the next. A case should therefore read only the local DoConvertions
                ' fills for this item; otherwise it can pick up the previous item's value.
                DoConvertions(LineItem(index), controlVal, CompValue, dblCompVal)

                ' Only an item's position decides which field receives it, so changing the order
                ' of the input columns means changing the order of these cases.
                Select Case index
                    Case 0
                        ' A wrong type code throws before any field is written, because item 0 is
                        ' handled first. The Catch then reports it, and the rest of the line is
                        ' skipped.
                        If controlVal <> CompType.DIOSV Then
                            Throw New ArgumentOutOfRangeException()
                        End If

                    Case 1
                        ' LandPrefix takes the string form of the item, unlike the numeric fields
                        ' that follow.
                        ThisDoc.Comp.LandPrefix = controlVal

                    Case 2
                        ThisDoc.Comp.Pins.PinOrder = CompValue

                    Case 3
                        ThisDoc.Comp.Dimens.Pitch = dblCompVal

                    Case 4
                        ' The raw pin string feeds both ReparsePinString, whose result becomes
                        ' SigPos, and CreateShowArray, which receives the Pins object together
                        ' with the same string.
                        ThisDoc.Comp.Pins.SigPos = ReparsePinString(controlVal)
                        CreateShowArray(ThisDoc.Comp.Pins, controlVal)

                    Case 5
                        ThisDoc.Comp.Dimens.L1.min = dblCompVal
                    Case 6
                        ThisDoc.Comp.Dimens.L1.max = dblCompVal

                    Case 7
                        ThisDoc.Comp.Dimens.L2.min = dblCompVal
                    Case 8
                        ThisDoc.Comp.Dimens.L2.max = dblCompVal

                    Case 9
                        ThisDoc.Comp.Dimens.T1.min = dblCompVal
                    Case 10
                        ThisDoc.Comp.Dimens.T1.max = dblCompVal

                    Case 11
                        ThisDoc.Comp.Dimens.W1.min = dblCompVal
                    Case 12
                        ThisDoc.Comp.Dimens.W1.max = dblCompVal

                    Case 13
                        ' Only the maximum height is read; this method never writes H1.min.
                        ThisDoc.Comp.Dimens.H1.max = dblCompVal

                    ' Positions past the last case are still converted but then discarded, so
                    ' extra trailing items change nothing.
                    Case Else
                        ' do nothing...

                End Select
            Next
        Catch ex As Exception
            ' The exception is handed to ReportExceptionCatched rather than rethrown here, and
            ' fields assigned before the error stay in ThisDoc.Comp.
            ReportExceptionCatched(ex)
        End Try
    End Sub
    ''' <summary>
    ''' CAE layout, 12 items (upperLimit 11): type code, then min/max pairs for L1, S1, T1, W1 and
    ''' A, and H1 max. No land prefix or pin data is read. The method also sets the Check flags for
    ''' L1, S1 and T1.
    ''' </summary>
    Public Sub ExtractCAEComp(ByVal upperLimit As Integer, ByVal LineItem() As String)
        ' Ambiguity notice: there seem to be two identical versions of the CAE component
        ' series we work with: CAE and CAEHV. Both seem to have an A dimension.

        VerifyCompDataQuantity(upperLimit, 11, -1, -1, -1, -1)
        Try
            For index As Integer = 0 To upperLimit
                Dim controlVal As String, CompValue As Integer, dblCompVal As Double
                DoConvertions(LineItem(index), controlVal, CompValue, dblCompVal)

                Select Case index
                    Case 0
                        If controlVal <> CompType.CAE Then
                            Throw New ArgumentOutOfRangeException()
                        End If

                    Case 1
                        ' Only the minimum decides the flag. An L1.min of 0, or a negative value,
                        ' clears Check.L1 even if the L1.max on the next item is positive; for
                        ' example, min 0 with max 3.2 gives False.
                        If dblCompVal > 0 Then
                            Check.L1 = True
                        Else
                            Check.L1 = False
                        End If
                        ' The same converted value feeds both the flag test and the stored
                        ' minimum.
                        ThisDoc.Comp.Dimens.L1.min = dblCompVal
                    Case 2
                        ThisDoc.Comp.Dimens.L1.max = dblCompVal

                    Case 3
                        ' S1 follows the same rule: Check.S1 is True only when S1.min is greater
                        ' than zero.
                        If dblCompVal > 0 Then
                            Check.S1 = True
                        Else
                            Check.S1 = False
                        End If
                        ThisDoc.Comp.Dimens.S1.min = dblCompVal
                    Case 4
                        ThisDoc.Comp.Dimens.S1.max = dblCompVal

                    Case 5
                        ' T1 follows the same rule. W1 and A set no Check flag.
                        If dblCompVal > 0 Then
                            Check.T1 = True
                        Else
                            Check.T1 = False
                        End If
                        ThisDoc.Comp.Dimens.T1.min = dblCompVal
                    Case 6
                        ThisDoc.Comp.Dimens.T1.max = dblCompVal

                    Case 7
                        ThisDoc.Comp.Dimens.W1.min = dblCompVal
                    Case 8
                        ThisDoc.Comp.Dimens.W1.max = dblCompVal

                    Case 9
                        ThisDoc.Comp.Dimens.A.min = dblCompVal
                    Case 10
                        ThisDoc.Comp.Dimens.A.max = dblCompVal

                    Case 11
                        ThisDoc.Comp.Dimens.H1.max = dblCompVal
                    Case Else
                        ' do nothing...

                End Select
            Next
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub
    ''' <summary>
    ''' CHP accepts two layouts, distinguished by upperLimit. With 10 items (upperLimit 9), one
    ''' terminal range is used for both T1 and T2. With 12 items (upperLimit 11), T1 and T2 are read
    ''' separately.
    ''' </summary>
    Public Sub ExtractCHPComp(ByVal upperLimit As Integer, ByVal LineItem() As String)
        ' LineItem comp specific data vars.

        ' ******************************************************************************
        ' ***                                                                      *****
        ' ***  Extraction of the component information from the LineItem() array.  ***
        ' ***                                                                      *****
        ' ******************************************************************************

        ' verify if quantity of data extracted is the value we expected it to be
        VerifyCompDataQuantity(upperLimit, 9, 11, -1, -1, -1)

        Try
            ' The layout test sits inside the loop, but upperLimit does not change while it runs,
            ' so every item of a line follows the same branch.
            For index As Integer = 0 To upperLimit
                ' Use the DoConversions Sub to fill vars with right type of data
                Dim controlVal As String, CompValue As Integer, dblCompVal As Double
                DoConvertions(LineItem(index), controlVal, CompValue, dblCompVal)

                ' Any upperLimit other than 9 takes the 12-item branch, so an unexpected item
                ' count is read with the longer layout.
                If upperLimit = 9 Then
                    Select Case index
                        Case 0
                            If controlVal <> CompType.CHP Then
                                Throw New ArgumentOutOfRangeException()
                            End If

                        Case 1
                            ThisDoc.Comp.LandPrefix = controlVal

                        Case 2
                            ' Polarity comes from the integer form of item 2.
                            ThisDoc.Comp.Pins.PinPol = CompValue

                        Case 3
                            ThisDoc.Comp.Dimens.L1.min = dblCompVal
                        Case 4
                            ThisDoc.Comp.Dimens.L1.max = dblCompVal

                        Case 5
                            ' In the short layout both terminals share one range, so T2 copies T1.
                            ' For example, a min of 0.25 and a max of 0.5 end up in both T1 and
                            ' T2.
                            ThisDoc.Comp.Dimens.T1.min = dblCompVal
                            ThisDoc.Comp.Dimens.T2.min = dblCompVal
                        Case 6
                            ThisDoc.Comp.Dimens.T1.max = dblCompVal
                            ThisDoc.Comp.Dimens.T2.max = dblCompVal

                        Case 7
                            ThisDoc.Comp.Dimens.W1.min = dblCompVal
                        Case 8
                            ThisDoc.Comp.Dimens.W1.max = dblCompVal


                        Case 9
                            ThisDoc.Comp.Dimens.H1.max = dblCompVal

                        Case Else
                            ' do nothing...

                    End Select
                Else
                    ' upperLimit = 11...
                    Select Case index
                        Case 0
                            If controlVal <> CompType.CHP Then
                                Throw New ArgumentOutOfRangeException()
                            End If

                        Case 1
                            ThisDoc.Comp.LandPrefix = controlVal

                        Case 2
                            ThisDoc.Comp.Pins.PinPol = CompValue

                        Case 3
                            ThisDoc.Comp.Dimens.L1.min = dblCompVal
                        Case 4
                            ThisDoc.Comp.Dimens.L1.max = dblCompVal

                        Case 5
                            ThisDoc.Comp.Dimens.T1.min = dblCompVal
                        Case 6
                            ThisDoc.Comp.Dimens.T1.max = dblCompVal

                        Case 7
                            ' In the long layout T2 has its own items after T1, which moves W1 and
                            ' H1 two positions later than in the short layout.
                            ThisDoc.Comp.Dimens.T2.min = dblCompVal
                        Case 8
                            ThisDoc.Comp.Dimens.T2.max = dblCompVal

                        Case 9
                            ThisDoc.Comp.Dimens.W1.min = dblCompVal
                        Case 10
                            ThisDoc.Comp.Dimens.W1.max = dblCompVal

                        Case 11
                            ThisDoc.Comp.Dimens.H1.max = dblCompVal

                        Case Else
                            ' do nothing...

                    End Select
                End If
            Next
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub
    ''' <summary>
    ''' XTL layout, 14 items (upperLimit 13): the same as CAE through the A pair, plus a B min/max
    ''' pair before H1 max. The Check flags are set the same way.
    ''' </summary>
    Public Sub ExtractXTLComp(ByVal upperLimit As Integer, ByVal LineItem() As String)
        VerifyCompDataQuantity(upperLimit, 13, -1, -1, -1, -1)
        Try
            For index As Integer = 0 To upperLimit
                Dim controlVal As String, CompValue As Integer, dblCompVal As Double
                DoConvertions(LineItem(index), controlVal, CompValue, dblCompVal)

                Select Case index
                    Case 0
                        If controlVal <> CompType.XTL Then
                            Throw New ArgumentOutOfRangeException()
                        End If

                    Case 1
                        ' As in CAE, only the minimum decides Check.L1, so a zero minimum clears
                        ' the flag whatever the maximum is.
                        If dblCompVal > 0 Then
                            Check.L1 = True
                        Else
                            Check.L1 = False
                        End If
                        ThisDoc.Comp.Dimens.L1.min = dblCompVal
                    Case 2
                        ThisDoc.Comp.Dimens.L1.max = dblCompVal

                    Case 3
                        If dblCompVal > 0 Then
                            Check.S1 = True
                        Else
                            Check.S1 = False
                        End If
                        ThisDoc.Comp.Dimens.S1.min = dblCompVal
                    Case 4
                        ThisDoc.Comp.Dimens.S1.max = dblCompVal

                    Case 5
                        If dblCompVal > 0 Then
                            Check.T1 = True
                        Else
                            Check.T1 = False
                        End If
                        ThisDoc.Comp.Dimens.T1.min = dblCompVal
                    Case 6
                        ThisDoc.Comp.Dimens.T1.max = dblCompVal

                    Case 7
                        ThisDoc.Comp.Dimens.W1.min = dblCompVal
                    Case 8
                        ThisDoc.Comp.Dimens.W1.max = dblCompVal

                    Case 9
                        ThisDoc.Comp.Dimens.A.min = dblCompVal
                    Case 10
                        ThisDoc.Comp.Dimens.A.max = dblCompVal

                    Case 11
                        ' B is what XTL adds over the CAE layout, and it pushes H1 to the last
                        ' position.
                        ThisDoc.Comp.Dimens.B.min = dblCompVal
                    Case 12
                        ThisDoc.Comp.Dimens.B.max = dblCompVal

                    Case 13
                        ThisDoc.Comp.Dimens.H1.max = dblCompVal

                    Case Else
                        ' do nothing...

                End Select
            Next
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub

    ''' <summary>
    ''' MLF layout, 9 items (upperLimit 8): type code, land prefix and polarity, then min/max pairs
    ''' for L1, T1 and W1. No height is read.
    ''' </summary>
    Public Sub ExtractMLFComp(ByVal upperLimit As Integer, ByVal LineItem() As String)
        ' LineItem comp specific data vars.

        ' ******************************************************************************
        ' ***                                                                      *****
        ' ***  Extraction of the component information from the LineItem() array.  ***
        ' ***                                                                      *****
        ' ******************************************************************************

        VerifyCompDataQuantity(upperLimit, 8, -1, -1, -1, -1)

        Try
            For index As Integer = 0 To upperLimit
                ' Use the DoConversions Sub to fill vars with right type of data
                Dim controlVal As String, CompValue As Integer, dblCompVal As Double
                DoConvertions(LineItem(index), controlVal, CompValue, dblCompVal)

                Select Case index
                    Case 0
                        If controlVal <> CompType.MLF Then
                            Throw New ArgumentOutOfRangeException()
                        End If

                    Case 1
                        ThisDoc.Comp.LandPrefix = controlVal

                    Case 2
                        ThisDoc.Comp.Pins.PinPol = CompValue

                    Case 3
                        ThisDoc.Comp.Dimens.L1.min = dblCompVal
                    Case 4
                        ThisDoc.Comp.Dimens.L1.max = dblCompVal

                    Case 5
                        ThisDoc.Comp.Dimens.T1.min = dblCompVal
                    Case 6
                        ThisDoc.Comp.Dimens.T1.max = dblCompVal

                    Case 7
                        ThisDoc.Comp.Dimens.W1.min = dblCompVal
                    Case 8
                        ThisDoc.Comp.Dimens.W1.max = dblCompVal

                    ' With upperLimit 8, Case 8 is the last item handled, so this method never
                    ' sets H1.
                    Case Else
                        ' do nothing...

                End Select
            Next
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub

    ''' <summary>
    ''' MLD layout, 16 items (upperLimit 15): the MLF layout extended with T2, W2 and B pairs before
    ''' H1 max.
    ''' </summary>
    Public Sub ExtractMLDComp(ByVal upperLimit As Integer, ByVal LineItem() As String)
        ' LineItem comp specific data vars.

        ' ******************************************************************************
        ' ***                                                                      *****
        ' ***  Extraction of the component information from the LineItem() array.  ***
        ' ***                                                                      *****
        ' ******************************************************************************

        VerifyCompDataQuantity(upperLimit, 15, -1, -1, -1, -1)

        Try
            For index As Integer = 0 To upperLimit
                ' Use the DoConversions Sub to fill vars with right type of data
                Dim controlVal As String, CompValue As Integer, dblCompVal As Double
                DoConvertions(LineItem(index), controlVal, CompValue, dblCompVal)

                Select Case index
                    Case 0
                        If controlVal <> CompType.MLD Then
                            Throw New ArgumentOutOfRangeException()
                        End If

                    Case 1
                        ThisDoc.Comp.LandPrefix = controlVal

                    Case 2
                        ThisDoc.Comp.Pins.PinPol = CompValue

                    Case 3
                        ThisDoc.Comp.Dimens.L1.min = dblCompVal
                    Case 4
                        ThisDoc.Comp.Dimens.L1.max = dblCompVal

                    Case 5
                        ThisDoc.Comp.Dimens.T1.min = dblCompVal
                    Case 6
                        ThisDoc.Comp.Dimens.T1.max = dblCompVal

                    Case 7
                        ThisDoc.Comp.Dimens.W1.min = dblCompVal
                    Case 8
                        ThisDoc.Comp.Dimens.W1.max = dblCompVal

                    Case 9
                        ' T2 and W2 are read as their own ranges here, rather than copied from T1
                        ' the way CHP's short layout does.
                        ThisDoc.Comp.Dimens.T2.min = dblCompVal
                    Case 10
                        ThisDoc.Comp.Dimens.T2.max = dblCompVal

                    Case 11
                        ThisDoc.Comp.Dimens.W2.min = dblCompVal
                    Case 12
                        ThisDoc.Comp.Dimens.W2.max = dblCompVal

                    Case 13
                        ThisDoc.Comp.Dimens.B.min = dblCompVal
                    Case 14
                        ThisDoc.Comp.Dimens.B.max = dblCompVal

                    Case 15
                        ThisDoc.Comp.Dimens.H1.max = dblCompVal

                    Case Else
                        ' do nothing...

                End Select
            Next
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub

    ''' <summary>
    ''' CFP layout, 20 items (upperLimit 19): type code, pin 1 location, pin order, show type, pin
    ''' string, pitch and two pin counts. These are followed by min/max pairs for L1, T1, W1, A and
    ''' B, then H1 max and K min. Unlike most families, it stores the type code in Comp.Type and
    ''' derives the thermal tab flag afterwards.
    ''' </summary>
    Public Sub ExtractCFPComp(ByVal upperLimit As Integer, ByVal LineItem() As String)
        ' LineItem comp specific data vars.

        ' ******************************************************************************
        ' ***                                                                      *****
        ' ***  Extraction of the component information from the LineItem() array.  ***
        ' ***                                                                      *****
        ' ******************************************************************************

        VerifyCompDataQuantity(upperLimit, 19, -1, -1, -1, -1)

        Try
            For index As Integer = 0 To upperLimit
                ' Use the DoConversions Sub to fill vars with right type of data
                Dim controlVal As String, CompValue As Integer, dblCompVal As Double
                DoConvertions(LineItem(index), controlVal, CompValue, dblCompVal)

                Select Case index
                    Case 0
                        If controlVal <> CompType.CFP Then
                            Throw New ArgumentOutOfRangeException()
                        Else
                            ' Type is written only after the code matches, so a mismatch leaves
                            ' Type as it was.
                            ThisDoc.Comp.Type = controlVal
                        End If

                    Case 1
                        ThisDoc.Comp.Pins.Pin1Loc = CompValue

                    Case 2
                        ThisDoc.Comp.Pins.PinOrder = CompValue

                    Case 3
                        ThisDoc.Comp.Pins.ShowType = CompValue


                    Case 4
                        ' The SigPos set here is replaced by item 6 later in the same loop, so
                        ' after a full pass SigPos holds item 6's integer. By then CreateShowArray
                        ' has already used this item's string.
                        ThisDoc.Comp.Pins.SigPos = ReparsePinString(controlVal)
                        CreateShowArray(ThisDoc.Comp.Pins, controlVal)

                    Case 5
                        ThisDoc.Comp.Dimens.Pitch = dblCompVal

                    Case 6
                        ' This runs after case 4 because the loop goes in index order, so this
                        ' assignment decides the final SigPos.
                        ThisDoc.Comp.Pins.SigPos = CompValue


                    Case 7
                        ThisDoc.Comp.Pins.SigTtl = CompValue

                    Case 8
                        ThisDoc.Comp.Dimens.L1.min = dblCompVal
                    Case 9
                        ThisDoc.Comp.Dimens.L1.max = dblCompVal

                    Case 10
                        ThisDoc.Comp.Dimens.T1.min = dblCompVal
                    Case 11
                        ThisDoc.Comp.Dimens.T1.max = dblCompVal

                    Case 12
                        ThisDoc.Comp.Dimens.W1.min = dblCompVal
                    Case 13
                        ThisDoc.Comp.Dimens.W1.max = dblCompVal

                    Case 14
                        ThisDoc.Comp.Dimens.A.min = dblCompVal
                    Case 15
                        ThisDoc.Comp.Dimens.A.max = dblCompVal

                    Case 16
                        ThisDoc.Comp.Dimens.B.min = dblCompVal
                    Case 17
                        ThisDoc.Comp.Dimens.B.max = dblCompVal

                    Case 18
                        ThisDoc.Comp.Dimens.H1.max = dblCompVal

                    Case 19
                        ' Only K's minimum is read; this method does not write K.max.
                        ThisDoc.Comp.Dimens.K.min = dblCompVal

                    Case Else
                        ' do nothing...

                End Select
            Next

            ' This method writes neither TabT nor TabW, so the flag reflects whatever those fields
            ' already hold in ThisDoc.Comp. A tab counts as present only when both maximums are
            ' non-zero.
            If ThisDoc.Comp.Dimens.TabT.max = 0 Or ThisDoc.Comp.Dimens.TabW.max = 0 Then
                ' If the loop throws, this step is skipped and hasThermalTab keeps its earlier
                ' value.
                ThisDoc.Comp.Misc.hasThermalTab = False
            Else
                ThisDoc.Comp.Misc.hasThermalTab = True
            End If

        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub
    ''' <summary>
    ''' SO layout, 22 items (upperLimit 21): the same as CFP, but with the thermal tab thickness and
    ''' width maximums at items 14 and 15. These two items shift A, B, H1 and K two positions later
    ''' than in CFP.
    ''' </summary>
    Public Sub ExtractSOComp(ByVal upperLimit As Integer, ByVal LineItem() As String)
        ' LineItem comp specific data vars.

        ' ******************************************************************************
        ' ***                                                                      *****
        ' ***  Extraction of the component information from the LineItem() array.  ***
        ' ***                                                                      *****
        ' ******************************************************************************

        VerifyCompDataQuantity(upperLimit, 21, -1, -1, -1, -1)
        Try
            For index As Integer = 0 To upperLimit
                ' Use the DoConversions Sub to fill vars with right type of data
                Dim controlVal As String, CompValue As Integer, dblCompVal As Double
                DoConvertions(LineItem(index), controlVal, CompValue, dblCompVal)

                Select Case index
                    Case 0
                        If controlVal <> CompType.SO Then
                            Throw New ArgumentOutOfRangeException()
                        Else
                            ThisDoc.Comp.Type = controlVal
                        End If

                    Case 1
                        ThisDoc.Comp.Pins.Pin1Loc = CompValue

                    Case 2
                        ThisDoc.Comp.Pins.PinOrder = CompValue

                    Case 3
                        ThisDoc.Comp.Pins.ShowType = CompValue


                    Case 4
                        ' As in CFP, item 6 overwrites this SigPos, while the string from this
                        ' item still feeds CreateShowArray.
                        ThisDoc.Comp.Pins.SigPos = ReparsePinString(controlVal)
                        CreateShowArray(ThisDoc.Comp.Pins, controlVal)

                    Case 5
                        ThisDoc.Comp.Dimens.Pitch = dblCompVal

                    Case 6
                        ThisDoc.Comp.Pins.SigPos = CompValue


                    Case 7
                        ThisDoc.Comp.Pins.SigTtl = CompValue

                    Case 8
                        ThisDoc.Comp.Dimens.L1.min = dblCompVal
                    Case 9
                        ThisDoc.Comp.Dimens.L1.max = dblCompVal

                    Case 10
                        ThisDoc.Comp.Dimens.T1.min = dblCompVal
                    Case 11
                        ThisDoc.Comp.Dimens.T1.max = dblCompVal

                    Case 12
                        ThisDoc.Comp.Dimens.W1.min = dblCompVal
                    Case 13
                        ThisDoc.Comp.Dimens.W1.max = dblCompVal

                    Case 14
                        ' Only maximums are read for the tab, and these two values decide
                        ' hasThermalTab after the loop.
                        ThisDoc.Comp.Dimens.TabT.max = dblCompVal
                    Case 15
                        ThisDoc.Comp.Dimens.TabW.max = dblCompVal

                    Case 16
                        ThisDoc.Comp.Dimens.A.min = dblCompVal
                    Case 17
                        ThisDoc.Comp.Dimens.A.max = dblCompVal

                    Case 18
                        ThisDoc.Comp.Dimens.B.min = dblCompVal
                    Case 19
                        ThisDoc.Comp.Dimens.B.max = dblCompVal

                    Case 20
                        ThisDoc.Comp.Dimens.H1.max = dblCompVal

                    Case 21
                        ThisDoc.Comp.Dimens.K.min = dblCompVal

                    Case Else
                        ' do nothing...

                End Select
            Next

            ' For example, TabT.max 0.4 with TabW.max 0 gives False, while 0.4 and 1.2 give True.
            ' A negative maximum counts as non-zero and so as a tab.
            If ThisDoc.Comp.Dimens.TabT.max = 0 Or ThisDoc.Comp.Dimens.TabW.max = 0 Then
                ThisDoc.Comp.Misc.hasThermalTab = False
            Else
                ThisDoc.Comp.Misc.hasThermalTab = True
            End If

        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub
    ''' <summary>
    ''' SOD layout, 14 items (upperLimit 13): type code and polarity, then min/max pairs for L1, T1,
    ''' W1, A and B, then H1 max and K min. The line carries no pin layout, so fixed pin values are
    ''' filled in after the loop.
    ''' </summary>
    Public Sub ExtractSODComp(ByVal upperLimit As Integer, ByVal LineItem() As String)
        ' LineItem comp specific data vars.

        ' ******************************************************************************
        ' ***                                                                      *****
        ' ***  Extraction of the component information from the LineItem() array.  ***
        ' ***                                                                      *****
        ' ******************************************************************************

        VerifyCompDataQuantity(upperLimit, 13, -1, -1, -1, -1)
        Try
            For index As Integer = 0 To upperLimit
                ' Use the DoConversions Sub to fill vars with right type of data
                Dim controlVal As String, CompValue As Integer, dblCompVal As Double
                DoConvertions(LineItem(index), controlVal, CompValue, dblCompVal)

                Select Case index
                    Case 0
                        If controlVal <> CompType.SOD Then
                            Throw New ArgumentOutOfRangeException()
                        End If

                    Case 1
                        ' Position 1 holds polarity here, where SO reads pin 1 location and other
                        ' pin fields across positions 1 to 7.
                        ThisDoc.Comp.Pins.PinPol = CompValue

                    Case 2
                        ThisDoc.Comp.Dimens.L1.min = dblCompVal
                    Case 3
                        ThisDoc.Comp.Dimens.L1.max = dblCompVal

                    Case 4
                        ThisDoc.Comp.Dimens.T1.min = dblCompVal
                    Case 5
                        ThisDoc.Comp.Dimens.T1.max = dblCompVal

                    Case 6
                        ThisDoc.Comp.Dimens.W1.min = dblCompVal
                    Case 7
                        ThisDoc.Comp.Dimens.W1.max = dblCompVal

                    Case 8
                        ThisDoc.Comp.Dimens.A.min = dblCompVal
                    Case 9
                        ThisDoc.Comp.Dimens.A.max = dblCompVal

                    Case 10
                        ThisDoc.Comp.Dimens.B.min = dblCompVal
                    Case 11
                        ThisDoc.Comp.Dimens.B.max = dblCompVal

                    Case 12
                        ThisDoc.Comp.Dimens.H1.max = dblCompVal

                    Case 13
                        ThisDoc.Comp.Dimens.K.min = dblCompVal

                    Case Else
                        ' do nothing...

                End Select
            Next

            ' These fixed values are written only when the whole loop succeeds. After an error,
            ' the thermal tab flag and pin fields keep their earlier values.
            ThisDoc.Comp.Misc.hasThermalTab = False
            ThisDoc.Comp.Pins.Pin1Loc = 1 ' good assumption??? always from SPX drawings...
            ThisDoc.Comp.Pins.PinOrder = 1
            ThisDoc.Comp.Pins.ShowType = 0 ' only a setting for SO's vs SOP's
            ' SigTtl is copied from SigPos on the next line, so SigPos must be set first; both end
            ' up as 2.
            ThisDoc.Comp.Pins.SigPos = 2
            ThisDoc.Comp.Pins.SigTtl = ThisDoc.Comp.Pins.SigPos
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub

    ''' <summary>
    ''' SOJ accepts two layouts. With 19 items (upperLimit 18), a T1 range is read and A2.nom is
    ''' computed from it. With 18 items (upperLimit 17), A2.nom is given directly and no T1 is read.
    ''' Neither layout has a thermal tab.
    ''' </summary>
    Public Sub ExtractSOJComp(ByVal upperLimit As Integer, ByVal LineItem() As String)
        ' LineItem comp specific data vars.

        ' ******************************************************************************
        ' ***                                                                      *****
        ' ***  Extraction of the component information from the LineItem() array.  ***
        ' ***                                                                      *****
        ' ******************************************************************************

        VerifyCompDataQuantity(upperLimit, 17, 18, -1, -1, -1)

        Try
            ' Any upperLimit other than 18 is read with the 18-item layout, including an
            ' unexpected item count.
            If upperLimit = 18 Then
                For index As Integer = 0 To upperLimit
                    ' Use the DoConversions Sub to fill vars with right type of data
                    Dim controlVal As String, CompValue As Integer, dblCompVal As Double
                    DoConvertions(LineItem(index), controlVal, CompValue, dblCompVal)

                    Select Case index
                        Case 0
                            If controlVal <> CompType.SOJ Then
                                Throw New ArgumentOutOfRangeException()
                            End If

                        Case 1
                            ThisDoc.Comp.Pins.Pin1Loc = CompValue

                        Case 2
                            ThisDoc.Comp.Pins.PinOrder = CompValue

                        Case 3
                            ThisDoc.Comp.Pins.ShowType = CompValue


                        ' As in SO, this SigPos is overwritten by item 6, while CreateShowArray
                        ' still receives the string from this item.
                        Case 4
                            ThisDoc.Comp.Pins.SigPos = ReparsePinString(controlVal)
                            CreateShowArray(ThisDoc.Comp.Pins, controlVal)

                        Case 5
                            ThisDoc.Comp.Dimens.Pitch = dblCompVal

                        Case 6
                            ThisDoc.Comp.Pins.SigPos = CompValue

                        Case 7
                            ThisDoc.Comp.Pins.SigTtl = CompValue


                        Case 8
                            ThisDoc.Comp.Dimens.L1.min = dblCompVal
                        Case 9
                            ThisDoc.Comp.Dimens.L1.max = dblCompVal

                        Case 10
                            ThisDoc.Comp.Dimens.T1.min = dblCompVal
                        Case 11
                            ThisDoc.Comp.Dimens.T1.max = dblCompVal

                        Case 12
                            ThisDoc.Comp.Dimens.W1.min = dblCompVal
                        Case 13
                            ThisDoc.Comp.Dimens.W1.max = dblCompVal

                        Case 14
                            ThisDoc.Comp.Dimens.A.min = dblCompVal
                        Case 15
                            ThisDoc.Comp.Dimens.A.max = dblCompVal

                        Case 16
                            ThisDoc.Comp.Dimens.B.min = dblCompVal
                        Case 17
                            ThisDoc.Comp.Dimens.B.max = dblCompVal

                        Case 18
                            ' H1 max is the last item here, and neither SOJ layout reads H1.min.
                            ThisDoc.Comp.Dimens.H1.max = dblCompVal

                        Case Else
                            ' do nothing...

                    End Select
                Next
                ' This must run after the loop, because CalcS receives L1 and T1, which the loop
                ' has just filled. It returns a dimension set whose S1.min feeds the nominal
                ' below.
                Dim _S As sCompDimens = CalcS(ThisDoc.Comp.Dimens.L1, ThisDoc.Comp.Dimens.T1)
                ' Math.Round with one digit uses banker's rounding by default. So a CalcNom result
                ' of 7.25 becomes 7.2, while 7.46 becomes 7.5.
                ThisDoc.Comp.Dimens.A2.nom = Math.Round(CalcNom(ThisDoc.Comp.Dimens.L1.max, _S.S1.min), 1)
            Else
                For index As Integer = 0 To upperLimit
                    ' Use the DoConversions Sub to fill vars with right type of data
                    Dim controlVal As String, CompValue As Integer, dblCompVal As Double
                    DoConvertions(LineItem(index), controlVal, CompValue, dblCompVal)

                    Select Case index
                        Case 0
                            If controlVal <> CompType.SOJ Then
                                Throw New ArgumentOutOfRangeException()
                            End If

                        Case 1
                            ThisDoc.Comp.Pins.Pin1Loc = CompValue

                        Case 2
                            ThisDoc.Comp.Pins.PinOrder = CompValue

                        Case 3
                            ThisDoc.Comp.Pins.ShowType = CompValue


                        Case 4
                            ThisDoc.Comp.Pins.SigPos = ReparsePinString(controlVal)
                            CreateShowArray(ThisDoc.Comp.Pins, controlVal)

                        Case 5
                            ThisDoc.Comp.Dimens.Pitch = dblCompVal

                        Case 6
                            ThisDoc.Comp.Pins.SigPos = CompValue

                        Case 7
                            ThisDoc.Comp.Pins.SigTtl = CompValue


                        Case 8
                            ' In this layout A2.nom comes straight from item 8, so no CalcS step
                            ' follows, and this layout does not write T1.
                            ThisDoc.Comp.Dimens.A2.nom = dblCompVal

                        Case 9
                            ThisDoc.Comp.Dimens.L1.min = dblCompVal
                        Case 10
                            ThisDoc.Comp.Dimens.L1.max = dblCompVal

                        Case 11
                            ThisDoc.Comp.Dimens.W1.min = dblCompVal
                        Case 12
                            ThisDoc.Comp.Dimens.W1.max = dblCompVal


                        Case 13
                            ThisDoc.Comp.Dimens.A.min = dblCompVal
                        Case 14
                            ThisDoc.Comp.Dimens.A.max = dblCompVal

                        Case 15
                            ThisDoc.Comp.Dimens.B.min = dblCompVal
                        Case 16
                            ThisDoc.Comp.Dimens.B.max = dblCompVal

                        Case 17
                            ThisDoc.Comp.Dimens.H1.max = dblCompVal

                        Case Else
                            ' do nothing...

                    End Select
                Next
            End If

            ' This is set for both layouts, but only when no exception has left the Try early.
            ThisDoc.Comp.Misc.hasThermalTab = False
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub
#End Region
End Module
