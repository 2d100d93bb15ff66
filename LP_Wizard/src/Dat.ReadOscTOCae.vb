' Loads three groups of calculation preferences from the module's shared XmlReader into
' UsrPref.Calc: OSC, TOtl and CAE, each by its own function with the same shape. Each function
' first copies library names from the attributes of the node the reader is on. It then reads
' forward, mapping each child element's name to a slot in that group's proc array and copying
' recognized attributes into that slot's Setting, iEnv and Env.User fields, until the group's own
' end tag. The functions share the module-level XmlReader and nType, so a caller must position the
' reader on the group's start element before calling; when the end tag is found, the reader is
' left on it. Each returns False when it finishes and True when a read or conversion throws, after
' reporting the exception.
Partial Module Dat

    ''' <summary>
    ''' Reads the OSC group into UsrPref.Calc.OSC, whose proc array must hold at least five slots,
    ''' since element names map to indices 0 through 4.
    ''' </summary>
    Public Function ReadOSC() As Boolean
        ' Preset to True so that the Catch path, which has no Return, reports failure; only the
        ' normal end of the Try block replaces it with False.
        ReadOSC = True

        Try
            Dim i As Integer
            Dim j As Integer

            ' Reads the attributes of the node the reader is on when called, which is expected to
            ' be the OSC start element; DfltLib and DfltRLib both feed the read library name, so
            ' if both are present, the later one in document order wins.
            For i = 0 To XmlReader.AttributeCount - 1
                XmlReader.MoveToNextAttribute()
                Select Case XmlReader.Name
                    Case DatId.DfltLib, DatId.DfltRLib
                        UsrPref.Calc.OSC.ReadFromLibraryName = XmlReader.Value
                    Case DatId.DfltWLib
                        UsrPref.Calc.OSC.WriteToLibraryName = XmlReader.Value
                End Select
            Next i

            ' Read moves from the last attribute visited to the next node, so child elements
            ' follow without a separate MoveToElement call.
            Do While XmlReader.Read()
                ' nType is module-level state, overwritten for each node, and shared with the
                ' other readers in this module.
                nType = XmlReader.NodeType
                If nType = Xml.XmlNodeType.Element Then
                    ' Picks the proc slot from the element name, and i is reused here after
                    ' serving as the attribute loop counter.
                    Select Case XmlReader.Name
                        Case DatId.TermCC
                            i = 0
                        Case DatId.TermCFC
                            i = 1
                        Case DatId.TermJ
                            i = 2
                        Case DatId.TermIFRL
                            i = 3
                        Case DatId.TermCF
                            i = 4
                    End Select

                    ' Attributes are applied in document order to the slot chosen above, and any
                    ' unrecognized name is skipped.
                    For j = 0 To XmlReader.AttributeCount - 1
                        XmlReader.MoveToNextAttribute()
                        Select Case XmlReader.Name
                            Case DatId.UsrCalc
                                ' CBool accepts the text True or False in any case, and numeric
                                ' text is read as nonzero-is-True; any other text throws, which
                                ' ends the whole read through the Catch block.
                                UsrPref.Calc.OSC.proc(i).Setting.IsDefault = CBool(XmlReader.Value)
                            Case DatId.FabTol
                                UsrPref.Calc.OSC.proc(i).Setting.FabricationTolerance = CDbl(XmlReader.Value)
                            Case DatId.AsyTol
                                UsrPref.Calc.OSC.proc(i).Setting.AsyTol = CDbl(XmlReader.Value)
                            Case DatId.Crnd
                                UsrPref.Calc.OSC.proc(i).Setting.CornerRadius = CDbl(XmlReader.Value)
                            Case DatId.XYrnd
                                UsrPref.Calc.OSC.proc(i).Setting.XYrnd = CDbl(XmlReader.Value)
                            ' Smask sets both axes at once, so its order against SmaskX and SmaskY
                            ' matters: Smask="0.05" then SmaskX="0.1" gives X 0.1 and Y 0.05,
                            ' while the reverse order leaves both at 0.05.
                            Case DatId.Smask
                                UsrPref.Calc.OSC.proc(i).Setting.SolderMaskX = CDbl(XmlReader.Value)
                                UsrPref.Calc.OSC.proc(i).Setting.SolderMaskY = CDbl(XmlReader.Value)
                            Case DatId.SmaskX
                                UsrPref.Calc.OSC.proc(i).Setting.SolderMaskX = CDbl(XmlReader.Value)
                            Case DatId.SmaskY
                                UsrPref.Calc.OSC.proc(i).Setting.SolderMaskY = CDbl(XmlReader.Value)

                            ' CInt rounds to the nearest even integer on a tie, so a value of 2.5
                            ' stores 2 and 3.5 stores 4; CDbl and CInt parse with the current
                            ' culture's number format.
                            Case DatId.PmaskCal
                                UsrPref.Calc.OSC.proc(i).Setting.PasteMaskMethod = CInt(XmlReader.Value)
                            Case DatId.PmaskXu
                                UsrPref.Calc.OSC.proc(i).Setting.PasteMaskX = CDbl(XmlReader.Value)
                            Case DatId.PmaskYu
                                UsrPref.Calc.OSC.proc(i).Setting.PasteMaskY = CDbl(XmlReader.Value)
                            Case DatId.Pmaskp
                                UsrPref.Calc.OSC.proc(i).Setting.PasteMaskProcentage = CInt(XmlReader.Value)
                            Case DatId.PadShp
                                UsrPref.Calc.OSC.proc(i).Setting.PadShape = CInt(XmlReader.Value)
                            Case DatId.Pin1Shp
                                UsrPref.Calc.OSC.proc(i).Setting.Pin1Shape = CInt(XmlReader.Value)
                            Case DatId.TrimShp
                                UsrPref.Calc.OSC.proc(i).Setting.AutoTrimShape = CInt(XmlReader.Value)
                            Case DatId.CrnrRad
                                UsrPref.Calc.OSC.proc(i).Setting.CornerRad = CDbl(XmlReader.Value)
                            Case DatId.LndOnAsy
                                UsrPref.Calc.OSC.proc(i).Setting.LandsOnAssembly = CInt(XmlReader.Value)

                            ' iEnv and the Env.User goals live on the proc entry itself, beside
                            ' Setting, rather than inside it.
                            Case DatId.LocEnv
                                UsrPref.Calc.OSC.proc(i).iEnv = CInt(XmlReader.Value)
                            Case DatId.CYX
                                UsrPref.Calc.OSC.proc(i).Env.User.Courtyard = CDbl(XmlReader.Value)
                            Case DatId.ToeGoal
                                UsrPref.Calc.OSC.proc(i).Env.User.Toe = CDbl(XmlReader.Value)
                            Case DatId.HeelGoal
                                UsrPref.Calc.OSC.proc(i).Env.User.Heel = CDbl(XmlReader.Value)
                            Case DatId.SideGoal
                                UsrPref.Calc.OSC.proc(i).Env.User.Side = CDbl(XmlReader.Value)
                        End Select
                    Next j
                ElseIf nType = Xml.XmlNodeType.EndElement Then
                    ' Only the end tag named DatId.OSC stops the read, so end tags of child
                    ' elements pass through; if the stream ends first, Read returns False and the
                    ' loop exits normally.
                    If XmlReader.Name = DatId.OSC Then
                        Exit Do
                    End If
                End If
            Loop

            ' Reaching here means success, signalled by False, even when no child elements were
            ' found.
            Return False
        Catch ex As Exception
            ' A conversion failure leaves every value assigned before it in place, so preferences
            ' can be partly updated when True is returned.
            ReportExceptionCatched(ex)
        End Try

    End Function

    ''' <summary>
    ''' Reads the TOtl group into UsrPref.Calc.TOtl, following the same steps and return convention
    ''' as ReadOSC over a two-slot proc array.
    ''' </summary>
    Public Function ReadTO() As Boolean
        ReadTO = True

        Try
            Dim i As Integer
            Dim j As Integer

            ' Library names come from the TOtl start element's attributes, with DfltLib and
            ' DfltRLib both setting the read library.
            For i = 0 To XmlReader.AttributeCount - 1
                XmlReader.MoveToNextAttribute()
                Select Case XmlReader.Name
                    Case DatId.DfltLib, DatId.DfltRLib
                        UsrPref.Calc.TOtl.ReadFromLibraryName = XmlReader.Value
                    Case DatId.DfltWLib
                        UsrPref.Calc.TOtl.WriteToLibraryName = XmlReader.Value
                End Select
            Next i

            Do While XmlReader.Read()
                nType = XmlReader.NodeType
                If nType = Xml.XmlNodeType.Element Then
                    ' Only DatId.TermGW62 selects slot 0, and every other element name, whatever
                    ' it is, selects slot 1.
                    Select Case XmlReader.Name
                        Case DatId.TermGW62
                            i = 0
                        Case Else
                            i = 1
                    End Select

                    ' This group has no PadShp, Pin1Shp or TrimShp handling, so those attributes
                    ' are ignored here.
                    For j = 0 To XmlReader.AttributeCount - 1
                        XmlReader.MoveToNextAttribute()
                        Select Case XmlReader.Name
                            Case DatId.UsrCalc
                                UsrPref.Calc.TOtl.proc(i).Setting.IsDefault = CBool(XmlReader.Value)
                            Case DatId.FabTol
                                UsrPref.Calc.TOtl.proc(i).Setting.FabricationTolerance = CDbl(XmlReader.Value)
                            Case DatId.AsyTol
                                UsrPref.Calc.TOtl.proc(i).Setting.AsyTol = CDbl(XmlReader.Value)
                            Case DatId.Crnd
                                UsrPref.Calc.TOtl.proc(i).Setting.CornerRadius = CDbl(XmlReader.Value)
                            Case DatId.XYrnd
                                UsrPref.Calc.TOtl.proc(i).Setting.XYrnd = CDbl(XmlReader.Value)
                            ' As in ReadOSC, a later SmaskX or SmaskY overrides the matching axis
                            ' set by Smask.
                            Case DatId.Smask
                                UsrPref.Calc.TOtl.proc(i).Setting.SolderMaskX = CDbl(XmlReader.Value)
                                UsrPref.Calc.TOtl.proc(i).Setting.SolderMaskY = CDbl(XmlReader.Value)
                            Case DatId.SmaskX
                                UsrPref.Calc.TOtl.proc(i).Setting.SolderMaskX = CDbl(XmlReader.Value)
                            Case DatId.SmaskY
                                UsrPref.Calc.TOtl.proc(i).Setting.SolderMaskY = CDbl(XmlReader.Value)

                            Case DatId.PmaskCal
                                UsrPref.Calc.TOtl.proc(i).Setting.PasteMaskMethod = CInt(XmlReader.Value)
                            Case DatId.PmaskXu
                                UsrPref.Calc.TOtl.proc(i).Setting.PasteMaskX = CDbl(XmlReader.Value)
                            Case DatId.PmaskYu
                                UsrPref.Calc.TOtl.proc(i).Setting.PasteMaskY = CDbl(XmlReader.Value)
                            Case DatId.Pmaskp
                                UsrPref.Calc.TOtl.proc(i).Setting.PasteMaskProcentage = CInt(XmlReader.Value)
                            Case DatId.CrnrRad
                                UsrPref.Calc.TOtl.proc(i).Setting.CornerRad = CDbl(XmlReader.Value)
                            Case DatId.LndOnAsy
                                UsrPref.Calc.TOtl.proc(i).Setting.LandsOnAssembly = CInt(XmlReader.Value)

                            Case DatId.LocEnv
                                UsrPref.Calc.TOtl.proc(i).iEnv = CInt(XmlReader.Value)
                            Case DatId.CYX
                                UsrPref.Calc.TOtl.proc(i).Env.User.Courtyard = CDbl(XmlReader.Value)
                            Case DatId.ToeGoal
                                UsrPref.Calc.TOtl.proc(i).Env.User.Toe = CDbl(XmlReader.Value)
                            Case DatId.HeelGoal
                                UsrPref.Calc.TOtl.proc(i).Env.User.Heel = CDbl(XmlReader.Value)
                            Case DatId.SideGoal
                                UsrPref.Calc.TOtl.proc(i).Env.User.Side = CDbl(XmlReader.Value)
                        End Select
                    Next j
                ElseIf nType = Xml.XmlNodeType.EndElement Then
                    ' The read stops at the end tag named DatId.TOtl, and the reader is left
                    ' positioned on it.
                    If XmlReader.Name = DatId.TOtl Then
                        Exit Do
                    End If
                End If
            Loop

            ' False signals a completed read, and the Catch path keeps the preset True.
            Return False
        Catch ex As Exception
            ' Values converted before the exception remain stored in UsrPref.Calc.TOtl.
            ReportExceptionCatched(ex)
        End Try

    End Function

    ''' <summary>
    ''' Reads the CAE group into UsrPref.Calc.CAE, following the same steps and return convention as
    ''' ReadTO over a two-slot proc array.
    ''' </summary>
    Public Function ReadCAE() As Boolean
        ReadCAE = True

        Try
            Dim i As Integer
            Dim j As Integer

            ' Library names come from the CAE start element's attributes, read before any child
            ' node is visited.
            For i = 0 To XmlReader.AttributeCount - 1
                XmlReader.MoveToNextAttribute()
                Select Case XmlReader.Name
                    Case DatId.DfltLib, DatId.DfltRLib
                        UsrPref.Calc.CAE.ReadFromLibraryName = XmlReader.Value
                    Case DatId.DfltWLib
                        UsrPref.Calc.CAE.WriteToLibraryName = XmlReader.Value
                End Select
            Next i

            Do While XmlReader.Read()
                nType = XmlReader.NodeType
                If nType = Xml.XmlNodeType.Element Then
                    ' Only DatId.TermOFR9 selects slot 0, and any other element name selects slot
                    ' 1.
                    Select Case XmlReader.Name
                        Case DatId.TermOFR9
                            i = 0
                        Case Else
                            i = 1
                    End Select

                    ' The attribute set matches ReadTO's, with no shape attributes, and each value
                    ' is written to the slot chosen just above.
                    For j = 0 To XmlReader.AttributeCount - 1
                        XmlReader.MoveToNextAttribute()
                        Select Case XmlReader.Name
                            Case DatId.UsrCalc
                                UsrPref.Calc.CAE.proc(i).Setting.IsDefault = CBool(XmlReader.Value)
                            Case DatId.FabTol
                                UsrPref.Calc.CAE.proc(i).Setting.FabricationTolerance = CDbl(XmlReader.Value)
                            Case DatId.AsyTol
                                UsrPref.Calc.CAE.proc(i).Setting.AsyTol = CDbl(XmlReader.Value)
                            Case DatId.Crnd
                                UsrPref.Calc.CAE.proc(i).Setting.CornerRadius = CDbl(XmlReader.Value)
                            Case DatId.XYrnd
                                UsrPref.Calc.CAE.proc(i).Setting.XYrnd = CDbl(XmlReader.Value)
                            Case DatId.Smask
                                UsrPref.Calc.CAE.proc(i).Setting.SolderMaskX = CDbl(XmlReader.Value)
                                UsrPref.Calc.CAE.proc(i).Setting.SolderMaskY = CDbl(XmlReader.Value)
                            Case DatId.SmaskX
                                UsrPref.Calc.CAE.proc(i).Setting.SolderMaskX = CDbl(XmlReader.Value)
                            Case DatId.SmaskY
                                UsrPref.Calc.CAE.proc(i).Setting.SolderMaskY = CDbl(XmlReader.Value)

                            Case DatId.PmaskCal
                                UsrPref.Calc.CAE.proc(i).Setting.PasteMaskMethod = CInt(XmlReader.Value)
                            Case DatId.PmaskXu
                                UsrPref.Calc.CAE.proc(i).Setting.PasteMaskX = CDbl(XmlReader.Value)
                            Case DatId.PmaskYu
                                UsrPref.Calc.CAE.proc(i).Setting.PasteMaskY = CDbl(XmlReader.Value)
                            Case DatId.Pmaskp
                                UsrPref.Calc.CAE.proc(i).Setting.PasteMaskProcentage = CInt(XmlReader.Value)
                            Case DatId.CrnrRad
                                UsrPref.Calc.CAE.proc(i).Setting.CornerRad = CDbl(XmlReader.Value)
                            Case DatId.LndOnAsy
                                UsrPref.Calc.CAE.proc(i).Setting.LandsOnAssembly = CInt(XmlReader.Value)

                            Case DatId.LocEnv
                                UsrPref.Calc.CAE.proc(i).iEnv = CInt(XmlReader.Value)
                            Case DatId.CYX
                                UsrPref.Calc.CAE.proc(i).Env.User.Courtyard = CDbl(XmlReader.Value)
                            Case DatId.ToeGoal
                                UsrPref.Calc.CAE.proc(i).Env.User.Toe = CDbl(XmlReader.Value)
                            Case DatId.HeelGoal
                                UsrPref.Calc.CAE.proc(i).Env.User.Heel = CDbl(XmlReader.Value)
                            Case DatId.SideGoal
                                UsrPref.Calc.CAE.proc(i).Env.User.Side = CDbl(XmlReader.Value)
                        End Select
                    Next j
                ElseIf nType = Xml.XmlNodeType.EndElement Then
                    ' The read ends at the end tag named DatId.CAE, and end tags of child elements
                    ' are ignored.
                    If XmlReader.Name = DatId.CAE Then
                        Exit Do
                    End If
                End If
            Loop

            ' Returning False marks success for the caller, matching ReadOSC and ReadTO.
            Return False
        Catch ex As Exception
            ' The exception is reported and not rethrown, so the caller learns of it only through
            ' the True result.
            ReportExceptionCatched(ex)
        End Try

    End Function

End Module
