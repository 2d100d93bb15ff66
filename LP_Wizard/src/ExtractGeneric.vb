' Loads a generic component record from LineItem into ThisDoc.Comp, one position per member. Index
' 0 is not checked, so the record is read whatever type name it carries. Pin layout comes first:
' order, naming, display type, signal positions, then rows and columns with their pitches. Body
' dimensions follow, then two pad pattern groups. One group is selected by Mpatrn and uses MA to
' Md with MPlate. The other is selected by Kpatrn and uses KA to Kd2. Any exception in the loop
' stops it, and the members already written stay set.
#Region "Imports"

#End Region

Partial Module Extract
    Public Sub ExtractGenericComp(ByVal upperLimit As Integer, ByVal LineItem() As String)

        ' This call is outside the Try, so its exceptions propagate to the caller; 32 matches the
        ' highest index handled below.
        VerifyCompDataQuantity(upperLimit, 32, -1, -1, -1, -1)
        Dim i As Integer
        Dim GenMisc As Integer
        Dim GenDimen As Double
        Dim Item As String

        Try
            ' Positions past 32 match no case and are skipped. A shorter record leaves the later
            ' members as they were before the call.
            For i = 0 To upperLimit
                DoConvertions(LineItem(i), Item, GenMisc, GenDimen)
                Select Case i
                    Case 0 ' should be "GENERIC"

                    Case 1
                        ThisDoc.Comp.Misc.MountStyle = GenMisc
                    Case 2
                        ThisDoc.Comp.Pins.PinOrder = GenMisc
                    Case 3
                        ThisDoc.Comp.Pins.AlphaNum = GenMisc
                    Case 4
                        ThisDoc.Comp.Pins.ShowType = GenMisc
                    Case 5
                        ' Here SigPos comes from ReparsePinString applied to the text, not from
                        ' GenMisc, and the same text is then passed to CreateShowArray.
                        ThisDoc.Comp.Pins.SigPos = ReparsePinString(Item)
                        CreateShowArray(ThisDoc.Comp.Pins, Item)
                    Case 6
                        ThisDoc.Comp.Pins.Row = GenMisc
                    Case 7
                        ThisDoc.Comp.Dimens.PitchRow = GenDimen
                    Case 8
                        ThisDoc.Comp.Pins.Col = GenMisc
                    Case 9
                        ThisDoc.Comp.Dimens.PitchCol = GenDimen
                    Case 10
                        ThisDoc.Comp.Pins.SigTtl = GenMisc
                    Case 11
                        ThisDoc.Comp.Dimens.W1.nom = GenDimen
                    Case 12
                        ThisDoc.Comp.Pins.OsPin = GenMisc
                    Case 13
                        ThisDoc.Comp.Dimens.d2.nom = GenDimen
                    Case 14
                        ThisDoc.Comp.Dimens.H1.max = GenDimen
                    Case 15
                        ThisDoc.Comp.Dimens.A.nom = GenDimen
                    Case 16
                        ThisDoc.Comp.Dimens.B.nom = GenDimen
                    Case 17
                        ThisDoc.Comp.Dimens.Ba.nom = GenDimen
                    Case 18
                        ThisDoc.Comp.Dimens.Ab.nom = GenDimen
                    Case 19
                        ThisDoc.Comp.Pins.Mpatrn = GenMisc
                    Case 20
                        ThisDoc.Comp.Dimens.MA.nom = GenDimen
                    Case 21
                        ThisDoc.Comp.Dimens.MB.nom = GenDimen
                    Case 22
                        ThisDoc.Comp.Dimens.M1a.nom = GenDimen
                    Case 23
                        ThisDoc.Comp.Dimens.M1b.nom = GenDimen
                    Case 24
                        ThisDoc.Comp.Dimens.Md.nom = GenDimen
                    Case 25
                        ' MPlate becomes True only for exactly 1; every other value gives False.
                        If GenMisc = 1 Then
                            ThisDoc.Comp.Misc.MPlate = True
                        Else
                            ThisDoc.Comp.Misc.MPlate = False
                        End If
                    Case 26
                        ThisDoc.Comp.Pins.Kpatrn = GenMisc
                    Case 27
                        ThisDoc.Comp.Dimens.KA.nom = GenDimen
                    Case 28
                        ThisDoc.Comp.Dimens.KB.nom = GenDimen
                    Case 29
                        ThisDoc.Comp.Dimens.K1a.nom = GenDimen
                    Case 30
                        ThisDoc.Comp.Dimens.K1b.nom = GenDimen
                    Case 31
                        ThisDoc.Comp.Dimens.Kd1.nom = GenDimen
                    Case 32
                        ThisDoc.Comp.Dimens.Kd2.nom = GenDimen
                End Select
            Next i

        Catch ex As Exception
            ' This also catches an index error when LineItem holds fewer than upperLimit + 1
            ' entries.
            ReportExceptionCatched(ex)
        End Try
    End Sub
End Module
