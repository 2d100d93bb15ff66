' Reads a wire record of gauge and diameter into ThisDoc.Comp, after checking index 0 against
' CompType.Wire.
#Region "Imports"

#End Region

Partial Module Extract
    Public Sub ExtractWireComp(ByVal upperLimit As Integer, ByVal LineItem() As String)

        ' This call is outside the Try, so what it throws reaches the caller.
        VerifyCompDataQuantity(upperLimit, 2, -1, -1, -1, -1)
        Dim i As Integer
        Dim WireMisc As Integer
        Dim WireDimen As Double
        Dim Item As String

        Try
            For i = 0 To upperLimit
                DoConvertions(LineItem(i), Item, WireMisc, WireDimen)
                Select Case i
                    Case 0
                        If Item <> CompType.Wire Then
                            Throw New ArgumentOutOfRangeException()
                        End If
                    Case 1
                        ThisDoc.Comp.Misc.WireGa = WireMisc
                    Case 2
                        ' The one diameter sets d2's nominal, minimum and maximum alike, so the
                        ' stored wire carries no tolerance.
                        ThisDoc.Comp.Dimens.d2.nom = WireDimen
                        ThisDoc.Comp.Dimens.d2.min = WireDimen
                        ThisDoc.Comp.Dimens.d2.max = WireDimen
                    ' Extra positions past 2 are ignored.
                    Case Else

                End Select
            Next i

        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub
End Module
