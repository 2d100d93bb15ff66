' Copies an RJ connector record from LineItem into ThisDoc.Comp by position: mount style, then
' signal positions, then nominal dimensions. Index 0 is not compared with any type name, so any
' text there is accepted. Each field passes through DoConvertions before the Select chooses the
' member it sets. An exception stops the loop and goes to ReportExceptionCatched, leaving the
' earlier members set.
#Region "Imports"

#End Region

Partial Module Extract
    Public Sub ExtractRJComp(ByVal upperLimit As Integer, ByVal LineItem() As String)

        ' This call is outside the Try, so its exceptions reach the caller; 16 matches the last
        ' index handled below.
        VerifyCompDataQuantity(upperLimit, 16, -1, -1, -1, -1)
        Dim i As Integer
        Dim RJMisc As Integer
        Dim RJDimen As Double
        Dim Item As String

        Try
            ' Indices beyond 16 match no case and are skipped.
            For i = 0 To upperLimit
                DoConvertions(LineItem(i), Item, RJMisc, RJDimen)
                Select Case i
                    Case 0 ' should be "RJ"

                    Case 1
                        ThisDoc.Comp.Misc.MountStyle = RJMisc
                    Case 2
                        ' SigPos takes the integer form of this field, and CreateShowArray takes
                        ' its text form.
                        ThisDoc.Comp.Pins.SigPos = RJMisc
                        CreateShowArray(ThisDoc.Comp.Pins, Item)
                    Case 3 '  d2.nom
                        ThisDoc.Comp.Dimens.d2.nom = RJDimen
                    Case 4 '  H1.max
                        ThisDoc.Comp.Dimens.H1.max = RJDimen
                    Case 5 '  A.nom
                        ThisDoc.Comp.Dimens.A.nom = RJDimen
                    Case 6 '  B.nom
                        ThisDoc.Comp.Dimens.B.nom = RJDimen
                    Case 7 '  Ba.nom
                        ThisDoc.Comp.Dimens.Ba.nom = RJDimen
                    Case 8 '  Ab.nom
                        ThisDoc.Comp.Dimens.Ab.nom = RJDimen
                    Case 9 '  MA.nom
                        ThisDoc.Comp.Dimens.MA.nom = RJDimen
                    Case 10 '  M1a.nom
                        ThisDoc.Comp.Dimens.M1a.nom = RJDimen
                    Case 11 '  M1b.nom
                        ThisDoc.Comp.Dimens.M1b.nom = RJDimen
                    Case 12 '  Md.nom
                        ThisDoc.Comp.Dimens.Md.nom = RJDimen
                    Case 13 '  KA.nom
                        ThisDoc.Comp.Dimens.KA.nom = RJDimen
                    Case 14 '  K1a.nom
                        ThisDoc.Comp.Dimens.K1a.nom = RJDimen
                    Case 15 '  K1b.nom
                        ThisDoc.Comp.Dimens.K1b.nom = RJDimen
                    Case 16 '  Kd1.nom + Kd2.nom
                        'a GRIP comp, never plated - Kd1=Kd2
                        ThisDoc.Comp.Dimens.Kd1.nom = RJDimen
                        ' One field drives both members, so after a load they always hold the same
                        ' value.
                        ThisDoc.Comp.Dimens.Kd2.nom = RJDimen
                End Select
            Next i

        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub
End Module
