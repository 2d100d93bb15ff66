' Reads a test point record into ThisDoc.Comp after checking index 0 against CompType.TestPt.
' Several positions fill two members at once: A with D1, and T1 with d2. These pairs therefore
' stay equal after a load. An exception at any position stops the loop and is reported.
#Region "Imports"

#End Region

Partial Module Extract
    Public Sub ExtractTPComp(ByVal upperLimit As Integer, ByVal LineItem() As String)

        ' This call is outside the Try, so what it throws reaches the caller; 11 equals the last
        ' index handled below.
        VerifyCompDataQuantity(upperLimit, 11, -1, -1, -1, -1)
        Dim i As Integer
        Dim TpMisc As Integer
        Dim TpDimen As Double
        Dim Item As String

        Try
            For i = 0 To upperLimit
                DoConvertions(LineItem(i), Item, TpMisc, TpDimen)
                Select Case i
                    Case 0
                        If Item <> CompType.TestPt Then
                            Throw New ArgumentOutOfRangeException()
                        End If
                    Case 1
                        ThisDoc.Comp.Misc.BodyStyle = TpMisc
                    Case 2
                        ThisDoc.Comp.Misc.LeadShp = TpMisc
                    Case 3
                        ' A and D1 share the same limits, so a change to how one is read must also
                        ' apply to the other.
                        ThisDoc.Comp.Dimens.A.min = TpDimen
                        ThisDoc.Comp.Dimens.D1.min = TpDimen
                    Case 4
                        ThisDoc.Comp.Dimens.A.max = TpDimen
                        ThisDoc.Comp.Dimens.D1.max = TpDimen
                    Case 5
                        ThisDoc.Comp.Dimens.B.min = TpDimen
                    Case 6
                        ThisDoc.Comp.Dimens.B.max = TpDimen
                    Case 7
                        ThisDoc.Comp.Dimens.T1.min = TpDimen
                        ' T1 and d2 take the same minimum here and the same maximum at index 8.
                        ThisDoc.Comp.Dimens.d2.min = TpDimen
                    Case 8
                        ThisDoc.Comp.Dimens.T1.max = TpDimen
                        ThisDoc.Comp.Dimens.d2.max = TpDimen
                    Case 9
                        ThisDoc.Comp.Dimens.W1.min = TpDimen
                    Case 10
                        ThisDoc.Comp.Dimens.W1.max = TpDimen
                    Case 11
                        ThisDoc.Comp.Dimens.H1.max = TpDimen
                    ' Positions past 11 land here and change nothing.
                    Case Else
                        'do nothing
                End Select
            Next i

        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub
End Module
