' Fills ThisDoc.Comp from a mounting-hole record, after checking at index 0 that it names
' CompType.MTG. Positions are applied in order, and index 2 depends on that order. There, d2 is
' computed by MtgLead from the BodyStyle stored at index 1, the hardware size just read, and
' ThisDoc.Unit. An exception at any index stops the loop and is reported, leaving earlier members
' set.
#Region "Imports"

#End Region

Partial Module Extract
    Public Sub ExtractMtgComp(ByVal upperLimit As Integer, ByVal LineItem() As String)

        ' This call is outside the Try, so what it throws reaches the caller; 12 equals the last
        ' index handled below.
        VerifyCompDataQuantity(upperLimit, 12, 13, -1, -1, -1)
        Dim i As Integer
        Dim MtgMisc As Integer
        Dim MtgDimen As Double
        Dim Item As String

        Try
            For i = 0 To upperLimit
                DoConvertions(LineItem(i), Item, MtgMisc, MtgDimen)
                Select Case i
                    Case 0
                        If Item <> CompType.MTG Then
                            Throw New ArgumentOutOfRangeException()
                        End If
                    Case 1
                        ThisDoc.Comp.Misc.BodyStyle = MtgMisc
                    Case 2
                        ThisDoc.Comp.Misc.HdwrSize = Item
                        ' Swapping cases 1 and 2 would hand MtgLead a BodyStyle left over from an
                        ' earlier record.
                        ThisDoc.Comp.Dimens.d2.nom = MtgLead(ThisDoc.Comp.Misc.BodyStyle, ThisDoc.Comp.Misc.HdwrSize, ThisDoc.Unit)
                    Case 3
                        ThisDoc.Comp.Misc.Fit = MtgMisc
                    Case 4
                        ThisDoc.Comp.Dimens.Hole.nom = MtgDimen
                    Case 5
                        ThisDoc.Comp.Dimens.K1a.nom = MtgDimen
                    Case 6
                        ' Any nonzero value marks the hole plated, unlike the MPlate flags in the
                        ' other routines, which need exactly 1.
                        If MtgMisc = 0 Then
                            ThisDoc.Comp.Misc.Plate = False
                        Else
                            ThisDoc.Comp.Misc.Plate = True
                        End If
                    Case 7
                        ThisDoc.Comp.Misc.MountStyle = MtgMisc
                    Case 8
                        ThisDoc.Comp.Dimens.A.nom = MtgDimen
                    Case 9
                        ThisDoc.Comp.Dimens.D1.nom = MtgDimen
                    Case 10
                        ThisDoc.Comp.Misc.SatVia.No = MtgMisc
                    Case 11
                        ThisDoc.Comp.Misc.SatVia.Hole = MtgDimen
                    Case 12
                        ThisDoc.Comp.Misc.SatVia.Offset = MtgDimen
                End Select
            Next i

        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub
End Module
