' Reads a straight header record into ThisDoc.Comp by position, after checking at index 0 that it
' names CompType.SHDR. Pin order, naming, display type and signal positions come first, then rows,
' columns and their pitches. Body dimensions and the pattern group MA to Md follow. Index 23 sets
' MPlate only when the record reaches that far, so a shorter record leaves MPlate as it was. Any
' exception stops the loop and goes to ReportExceptionCatched.
#Region "Imports"

#End Region

Partial Module Extract
    Public Sub ExtractSHdrComp(ByVal upperLimit As Integer, ByVal LineItem() As String)

        ' This call is outside the Try, so what it throws reaches the caller; 23 is the last index
        ' handled below.
        VerifyCompDataQuantity(upperLimit, 16, 23, -1, -1, -1)
        Dim i As Integer
        Dim ShdrMisc As Integer
        Dim ShdrDimen As Double
        Dim Item As String

        Try
            For i = 0 To upperLimit
                DoConvertions(LineItem(i), Item, ShdrMisc, ShdrDimen)
                Select Case i
                    Case 0
                        If Item <> CompType.SHDR Then
                            Throw New ArgumentOutOfRangeException()
                        End If
                    Case 1
                        ThisDoc.Comp.Misc.MountStyle = ShdrMisc
                    Case 2
                        ThisDoc.Comp.Pins.PinOrder = ShdrMisc
                    Case 3
                        ThisDoc.Comp.Pins.AlphaNum = ShdrMisc
                    Case 4
                        ThisDoc.Comp.Pins.ShowType = ShdrMisc
                    Case 5
                        ' SigPos comes from ReparsePinString applied to the text, not from
                        ' ShdrMisc, and CreateShowArray receives the same text.
                        ThisDoc.Comp.Pins.SigPos = ReparsePinString(Item)
                        CreateShowArray(ThisDoc.Comp.Pins, Item)
                    Case 6
                        ThisDoc.Comp.Pins.Row = ShdrMisc
                    Case 7
                        ThisDoc.Comp.Dimens.PitchRow = ShdrDimen
                    Case 8
                        ThisDoc.Comp.Pins.Col = ShdrMisc
                    Case 9
                        ThisDoc.Comp.Dimens.PitchCol = ShdrDimen
                    Case 10
                        ThisDoc.Comp.Pins.SigTtl = ShdrMisc
                    Case 11
                        ThisDoc.Comp.Dimens.d2.nom = ShdrDimen
                    Case 12
                        ThisDoc.Comp.Dimens.H1.max = ShdrDimen
                    Case 13
                        ThisDoc.Comp.Dimens.A.nom = ShdrDimen
                    Case 14
                        ThisDoc.Comp.Dimens.B.nom = ShdrDimen
                    Case 15
                        ThisDoc.Comp.Dimens.Ba.nom = ShdrDimen
                    Case 16
                        ThisDoc.Comp.Dimens.Ab.nom = ShdrDimen
                    Case 17
                        ThisDoc.Comp.Pins.Mpatrn = ShdrMisc
                    Case 18
                        ThisDoc.Comp.Dimens.MA.nom = ShdrDimen
                    Case 19
                        ThisDoc.Comp.Dimens.MB.nom = ShdrDimen
                    Case 20
                        ThisDoc.Comp.Dimens.M1a.nom = ShdrDimen
                    Case 21
                        ThisDoc.Comp.Dimens.M1b.nom = ShdrDimen
                    Case 22
                        ThisDoc.Comp.Dimens.Md.nom = ShdrDimen
                    Case 23 ' if this is ExtSHDR
                        ' Only exactly 1 sets MPlate; any other value clears it.
                        If ShdrMisc = 1 Then
                            ThisDoc.Comp.Misc.MPlate = True
                        Else
                            ThisDoc.Comp.Misc.MPlate = False
                        End If
                End Select
            Next i

        Catch ex As Exception
            ' When a position fails, the members written before it keep their new values and the
            ' later ones keep their old ones.
            ReportExceptionCatched(ex)
        End Try
    End Sub
End Module
