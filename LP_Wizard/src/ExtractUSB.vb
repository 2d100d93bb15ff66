' Copies a USB connector record into ThisDoc.Comp by field position, after checking at index 0
' that it names CompType.USB. Body and mount style are stored as integers. The rest are nominal
' dimensions, except H1, which is stored as a maximum.
#Region "Imports"

#End Region

Partial Module Extract
    Public Sub ExtractUSBComp(ByVal upperLimit As Integer, ByVal LineItem() As String)

        ' This call is outside the Try, so its exceptions reach the caller; 12 equals the last
        ' index handled below.
        VerifyCompDataQuantity(upperLimit, 12, -1, -1, -1, -1)
        Dim i As Integer
        Dim USBMisc As Integer
        Dim USBDimen As Double
        Dim Item As String

        Try
            For i = 0 To upperLimit
                DoConvertions(LineItem(i), Item, USBMisc, USBDimen)
                Select Case i
                    Case 0 ' should be "USB"
                        If Item <> CompType.USB Then
                            Throw New ArgumentOutOfRangeException()
                        End If
                    Case 1
                        ThisDoc.Comp.Misc.BodyStyle = USBMisc
                    Case 2
                        ThisDoc.Comp.Misc.MountStyle = USBMisc
                    Case 3
                        ThisDoc.Comp.Dimens.d2.nom = USBDimen
                    Case 4
                        ThisDoc.Comp.Dimens.H1.max = USBDimen
                    Case 5
                        ThisDoc.Comp.Dimens.A.nom = USBDimen
                    Case 6
                        ThisDoc.Comp.Dimens.B.nom = USBDimen
                    Case 7
                        ThisDoc.Comp.Dimens.Ba.nom = USBDimen
                    Case 8
                        ThisDoc.Comp.Dimens.Ab.nom = USBDimen
                    Case 9
                        ThisDoc.Comp.Dimens.MA.nom = USBDimen
                    Case 10
                        ThisDoc.Comp.Dimens.M1a.nom = USBDimen
                    Case 11
                        ThisDoc.Comp.Dimens.M1b.nom = USBDimen
                    Case 12
                        ThisDoc.Comp.Dimens.Md.nom = USBDimen
                End Select
            Next i

        Catch ex As Exception
            ' A failure at index 0 leaves ThisDoc.Comp untouched by this call, and a later failure
            ' leaves a partial update.
            ReportExceptionCatched(ex)
        End Try
    End Sub
End Module
