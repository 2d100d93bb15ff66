' Loads a surface-mount connector record into ThisDoc.Comp, after checking index 0 against
' CompType.SMTConnector. Unlike the through-hole routines, most dimensions here are min/max pairs
' rather than nominal values. When the loop completes, SigPos is recomputed as Row times Col. That
' replaces the value parsed at index 4, so the pin count follows the stated grid. Any exception
' stops the loop, skips that recomputation and is reported.
#Region "Imports"

#End Region

Partial Module Extract
    Public Sub ExtractSMTConnComp(ByVal upperLimit As Integer, ByVal LineItem() As String)

        ' This call is outside the Try, so its exceptions reach the caller; 23 equals the last
        ' index handled below.
        VerifyCompDataQuantity(upperLimit, 23, -1, -1, -1, -1)
        Dim i As Integer
        Dim SMTConnectorMISC As Integer
        Dim SMTConnectorDIMEN As Double
        Dim Item As String

        Try
            For i = 0 To upperLimit
                DoConvertions(LineItem(i), Item, SMTConnectorMisc, SMTConnectorDimen)
                Select Case i
                    Case 0 'should be "SMTConnector"
                        If Item <> CompType.SMTConnector Then
                            Throw New ArgumentOutOfRangeException()
                        End If
                    Case 1
                        ThisDoc.Comp.Misc.LeadShp = SMTConnectorMisc
                    Case 2
                        ThisDoc.Comp.Misc.MountStyle = SMTConnectorMisc
                    Case 3
                        ThisDoc.Comp.Pins.ShowType = SMTConnectorMisc
                    Case 4
                        ' This SigPos is overwritten by the product computed after the loop, but
                        ' CreateShowArray still receives this field's text.
                        ThisDoc.Comp.Pins.SigPos = ReparsePinString(Item)
                        CreateShowArray(ThisDoc.Comp.Pins, Item)
                    Case 5
                        ThisDoc.Comp.Pins.AlphaNum = SMTConnectorMisc
                    Case 6
                        ThisDoc.Comp.Pins.Row = SMTConnectorMisc
                    Case 7
                        ThisDoc.Comp.Dimens.PitchRow = SMTConnectorDimen
                    Case 8
                        ThisDoc.Comp.Pins.Col = SMTConnectorMisc
                    Case 9
                        ThisDoc.Comp.Dimens.PitchCol = SMTConnectorDimen
                    Case 10
                        ' this redunancy is allowed but ignored. We force the user
                        ' pinrow & pincol to agree with the stated % of pins
                    Case 11
                        ThisDoc.Comp.Pins.PinOrder = SMTConnectorMisc
                    Case 12
                        ThisDoc.Comp.Dimens.A.min = SMTConnectorDimen
                    Case 13
                        ThisDoc.Comp.Dimens.A.max = SMTConnectorDimen
                    Case 14
                        ThisDoc.Comp.Dimens.B.min = SMTConnectorDimen
                    Case 15
                        ThisDoc.Comp.Dimens.B.max = SMTConnectorDimen
                    Case 16
                        ThisDoc.Comp.Dimens.T1.min = SMTConnectorDimen
                    Case 17
                        ThisDoc.Comp.Dimens.T1.max = SMTConnectorDimen
                    Case 18
                        ThisDoc.Comp.Dimens.W1.min = SMTConnectorDimen
                    Case 19
                        ThisDoc.Comp.Dimens.W1.max = SMTConnectorDimen
                    Case 20
                        ThisDoc.Comp.Dimens.H1.max = SMTConnectorDimen
                    Case 21
                        ThisDoc.Comp.Dimens.h2.max = SMTConnectorDimen
                    Case 22 'L1.min (not used)
                        ThisDoc.Comp.Dimens.L1.min = SMTConnectorDimen
                    Case 23 'L1.max
                        ThisDoc.Comp.Dimens.L1.max = SMTConnectorDimen
                End Select
            Next i
            ' This line runs only if every position was read without an exception. For example,
            ' Row 2 and Col 20 give SigPos 40, whatever index 4 held. If upperLimit stops before
            ' index 8, Col keeps its earlier value.
            ThisDoc.Comp.Pins.SigPos = ThisDoc.Comp.Pins.Row * ThisDoc.Comp.Pins.Col

        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub
End Module
