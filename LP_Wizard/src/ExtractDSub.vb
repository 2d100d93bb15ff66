' Reads one D-sub connector record into the shared ThisDoc.Comp. The record arrives already split
' into LineItem, and each position in it maps to one member. VerifyCompDataQuantity runs first,
' outside the Try. Then every field from index 0 to upperLimit goes through DoConvertions, and the
' Select stores the text, integer or double result that belongs at that position. Index 0 must
' match CompType.DSUB. An exception ends the loop and goes to ReportExceptionCatched, so fields
' after the failing one keep their earlier values.
#Region "Imports"

#End Region

Partial Module Extract
    Public Sub ExtractDSubComp(ByVal upperLimit As Integer, ByVal LineItem() As String)

        ' This call is outside the Try, so anything it throws reaches the caller and not
        ' ReportExceptionCatched; 16 equals the last index handled below.
        VerifyCompDataQuantity(upperLimit, 16, -1, -1, -1, -1)
        Dim i As Integer
        Dim DSubMisc As Integer
        Dim DSubDimen As Double
        Dim Item As String

        Try
            For i = 0 To upperLimit
                ' After this call each case reads only the one of Item, DSubMisc or DSubDimen that
                ' suits its member.
                DoConvertions(LineItem(i), Item, DSubMisc, DSubDimen)
                Select Case i
                    Case 0
                        If Item <> CompType.DSUB Then
                            ' Index 0 is read first, so a wrong type stops the loop before this
                            ' routine writes any member.
                            Throw New ArgumentOutOfRangeException()
                        End If
                    Case 1
                        ThisDoc.Comp.Misc.MountStyle = DSubMisc
                    Case 2
                        ThisDoc.Comp.Pins.PinOrder = DSubMisc
                    Case 3
                        ThisDoc.Comp.Pins.SigPos = DSubMisc
                        ' SigPos takes the integer form of this field, while CreateShowArray is
                        ' given its raw text.
                        CreateShowArray(ThisDoc.Comp.Pins, Item)
                    Case 4
                        ThisDoc.Comp.Dimens.d2.nom = DSubDimen
                    Case 5
                        ThisDoc.Comp.Dimens.H1.max = DSubDimen
                    Case 6
                        ThisDoc.Comp.Dimens.A.nom = DSubDimen
                    Case 7
                        ThisDoc.Comp.Dimens.B.nom = DSubDimen
                    Case 8
                        ThisDoc.Comp.Dimens.Ba.nom = DSubDimen
                    Case 9
                        ThisDoc.Comp.Dimens.Ab.nom = DSubDimen
                    Case 10
                        ThisDoc.Comp.Pins.Mpatrn = DSubMisc
                    Case 11
                        ThisDoc.Comp.Dimens.MA.nom = DSubDimen
                    Case 12
                        ThisDoc.Comp.Dimens.MB.nom = DSubDimen
                    Case 13
                        ThisDoc.Comp.Dimens.M1a.nom = DSubDimen
                    Case 14
                        ThisDoc.Comp.Dimens.M1b.nom = DSubDimen
                    Case 15
                        ThisDoc.Comp.Dimens.Md.nom = DSubDimen
                    Case 16
                        ' Only exactly 1 sets MPlate; 0, 2 or any other number clears it.
                        If DSubMisc = 1 Then
                            ThisDoc.Comp.Misc.MPlate = True
                        Else
                            ThisDoc.Comp.Misc.MPlate = False
                        End If
                End Select
            Next i

        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub
End Module
