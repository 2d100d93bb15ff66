' Loads saved calculation preferences for three package branches from the XML stream held in
' XmlReader. Each branch has its own function, and all three follow the same pattern. Each
' function expects the reader to sit on the branch's start element. It first copies that element's
' attributes into library names, then reads forward and routes every child element's attributes
' into one of two proc slots of the matching UsrPref.Calc entry. Reading stops at the end tag with
' the branch name, and each function returns True only when an exception was caught and reported.
Partial Module Dat

    ''' <summary>
    ''' The result is an error flag, not a success flag. Attribute text is converted with CBool,
    ''' CDbl and CInt, which follow the current culture, so the same decimal string can parse
    ''' differently under different system settings.
    ''' </summary>
    Public Function ReadCHP() As Boolean

        Dim Locidx As Integer
        Dim loc As Integer
        ' Starts as True so that any exit through the Catch reports failure. Only a completed read
        ' loop clears it.
        Dim bError As Boolean = True

        Try

            ''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''       READ  CHP BRANCH HEADER
            ''''''''''''''''''''''''''''''''''''''''''''''''''''
            For Locidx = 0 To XmlReader.AttributeCount - 1
                ' On the element node, the first MoveToNextAttribute lands on attribute zero, so
                ' stepping AttributeCount times visits each header attribute once, in tag order.
                ' Locidx is only a counter here and is reassigned for each child element below.
                XmlReader.MoveToNextAttribute()
                Select Case XmlReader.Name
                    ' Both the default and the read-library attribute feed the same field, so if
                    ' both appear, the one later in the tag wins.
                    Case DatId.DfltLib, DatId.DfltRLib
                        UsrPref.Calc.CHP.ReadFromLibraryName = XmlReader.Value
                    Case DatId.DfltWLib
                        UsrPref.Calc.CHP.WriteToLibraryName = XmlReader.Value
                End Select
            Next
            ''''''''''''''''''''''''''''''''''''''''''''''''''''

            While XmlReader.Read()

                ' Read moves off the last visited attribute to the next node. nType is not local
                ' to this function, so its value is shared with whatever else uses it.
                nType = XmlReader.NodeType

                If nType = Xml.XmlNodeType.Element Then

                    ' Picks the proc slot that receives this element's attributes. TermRS1 fills
                    ' slot 0, and every other element name, recognised or not, fills slot 1, so
                    ' any extra element with matching attribute names overwrites slot 1.
                    Select Case XmlReader.Name

                        Case DatId.TermRS1
                            Locidx = 0
                        Case Else
                            Locidx = 1
                    End Select

                    ' An element without attributes skips this loop and changes nothing. Attribute
                    ' names that match no case are passed over.
                    For loc = 0 To (XmlReader.AttributeCount - 1)
                        XmlReader.MoveToNextAttribute()
                        Select Case XmlReader.Name
                            Case DatId.UsrCalc
                                ' If a conversion here or in any case below fails, it throws into
                                ' the Catch and abandons the rest of the branch, while values
                                ' already assigned stay in UsrPref.
                                UsrPref.Calc.CHP.proc(Locidx).Setting.IsDefault = CBool(XmlReader.Value)
                            Case DatId.FabTol
                                UsrPref.Calc.CHP.proc(Locidx).Setting.FabricationTolerance = CDbl(XmlReader.Value)
                            Case DatId.AsyTol
                                UsrPref.Calc.CHP.proc(Locidx).Setting.AsyTol = CDbl(XmlReader.Value)
                            Case DatId.Crnd
                                UsrPref.Calc.CHP.proc(Locidx).Setting.CornerRadius = CDbl(XmlReader.Value)
                            Case DatId.XYrnd
                                UsrPref.Calc.CHP.proc(Locidx).Setting.XYrnd = CDbl(XmlReader.Value)
                            Case DatId.Smask
                                ' The combined mask value sets both axes, but attributes are
                                ' applied in tag order. An SmaskX or SmaskY after it overrides one
                                ' axis, and one before it is overwritten. Example: SmaskX="0.1"
                                ' followed by Smask="0.05" leaves both axes at 0.05.
                                UsrPref.Calc.CHP.proc(Locidx).Setting.SolderMaskX = CDbl(XmlReader.Value)
                                UsrPref.Calc.CHP.proc(Locidx).Setting.SolderMaskY = CDbl(XmlReader.Value)
                            Case DatId.SmaskX
                                UsrPref.Calc.CHP.proc(Locidx).Setting.SolderMaskX = CDbl(XmlReader.Value)
                            Case DatId.SmaskY
                                UsrPref.Calc.CHP.proc(Locidx).Setting.SolderMaskY = CDbl(XmlReader.Value)
                            Case DatId.PmaskCal
                                ' For a fractional string, CInt rounds rather than failing, with
                                ' ties going to the even integer, so "2.5" becomes 2 and "3.5"
                                ' becomes 4.
                                UsrPref.Calc.CHP.proc(Locidx).Setting.PasteMaskMethod = CInt(XmlReader.Value)
                            Case DatId.PmaskXu
                                UsrPref.Calc.CHP.proc(Locidx).Setting.PasteMaskX = CDbl(XmlReader.Value)
                            Case DatId.PmaskYu
                                UsrPref.Calc.CHP.proc(Locidx).Setting.PasteMaskY = CDbl(XmlReader.Value)
                            Case DatId.Pmaskp
                                UsrPref.Calc.CHP.proc(Locidx).Setting.PasteMaskProcentage = CInt(XmlReader.Value)
                            Case DatId.CrnrRad
                                UsrPref.Calc.CHP.proc(Locidx).Setting.CornerRad = CDbl(XmlReader.Value)
                            Case DatId.LndOnAsy
                                ' Only this branch reads LndOnAsy; the DFN and DIOSV readers have
                                ' no case for it.
                                UsrPref.Calc.CHP.proc(Locidx).Setting.LandsOnAssembly = CInt(XmlReader.Value)
                            Case DatId.LocEnv
                                UsrPref.Calc.CHP.proc(Locidx).iEnv = CInt(XmlReader.Value)
                            Case DatId.CYX
                                UsrPref.Calc.CHP.proc(Locidx).Env.User.Courtyard = CDbl(XmlReader.Value)
                            Case DatId.ToeGoal
                                UsrPref.Calc.CHP.proc(Locidx).Env.User.Toe = CDbl(XmlReader.Value)
                            Case DatId.HeelGoal
                                UsrPref.Calc.CHP.proc(Locidx).Env.User.Heel = CDbl(XmlReader.Value)
                            Case DatId.SideGoal
                                UsrPref.Calc.CHP.proc(Locidx).Env.User.Side = CDbl(XmlReader.Value)
                        End Select
                    Next

                ElseIf nType = Xml.XmlNodeType.EndElement Then
                    ' Only an end tag carrying the branch name stops the loop; child end tags pass
                    ' through. A self-closing branch element yields no EndElement node, so the
                    ' branch needs an explicit end tag, or reading runs on into following content
                    ' until input ends.
                    If XmlReader.Name = DatId.CHP Then Exit While
                End If

            End While

            ' Also reached when Read returns False at end of input before the branch end tag, so
            ' running out of data still counts as success.
            bError = False

        Catch ex As Exception
            ' After reporting, control falls through with bError still True, and the reader is
            ' left wherever the failure happened.
            ReportExceptionCatched(ex)
        End Try

        Return bError

    End Function

    ''' <summary>
    ''' Same pattern as ReadCHP, but it fills UsrPref.Calc.DFN. The differences are the slot-0
    ''' element names, the absence of a LndOnAsy case, and a single goal stored as Periphery.
    ''' </summary>
    Public Function ReadDFN() As Boolean

        Dim Locidx As Integer
        Dim loc As Integer
        Dim bError As Boolean = True

        Try

            ''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''       READ  DFN BRANCH HEADER
            ''''''''''''''''''''''''''''''''''''''''''''''''''''
            For Locidx = 0 To XmlReader.AttributeCount - 1
                ' Visits each header attribute once in tag order, as in ReadCHP, before Locidx is
                ' reused as the slot index.
                XmlReader.MoveToNextAttribute()
                Select Case XmlReader.Name
                    Case DatId.DfltLib, DatId.DfltRLib
                        UsrPref.Calc.DFN.ReadFromLibraryName = XmlReader.Value
                    Case DatId.DfltWLib
                        UsrPref.Calc.DFN.WriteToLibraryName = XmlReader.Value
                End Select
            Next
            ''''''''''''''''''''''''''''''''''''''''''''''''''''

            While XmlReader.Read()

                nType = XmlReader.NodeType

                If nType = Xml.XmlNodeType.Element Then

                    Select Case XmlReader.Name

                        ' Either the TermFN0 id or the literal element name selects slot 0. Every
                        ' other element goes to slot 1.
                        Case DatId.TermFN0, "flat_no_lead_pull-back_r_under_1.6mm"
                            Locidx = 0
                        Case Else
                            Locidx = 1
                    End Select

                    For loc = 0 To (XmlReader.AttributeCount - 1)
                        XmlReader.MoveToNextAttribute()
                        Select Case XmlReader.Name
                            Case DatId.UsrCalc
                                UsrPref.Calc.DFN.proc(Locidx).Setting.IsDefault = CBool(XmlReader.Value)
                            Case DatId.FabTol
                                UsrPref.Calc.DFN.proc(Locidx).Setting.FabricationTolerance = CDbl(XmlReader.Value)
                            Case DatId.AsyTol
                                UsrPref.Calc.DFN.proc(Locidx).Setting.AsyTol = CDbl(XmlReader.Value)
                            Case DatId.Crnd
                                UsrPref.Calc.DFN.proc(Locidx).Setting.CornerRadius = CDbl(XmlReader.Value)
                            Case DatId.XYrnd
                                UsrPref.Calc.DFN.proc(Locidx).Setting.XYrnd = CDbl(XmlReader.Value)
                            Case DatId.Smask
                                ' As in ReadCHP, whichever of Smask and SmaskX or SmaskY comes
                                ' later in the tag decides each axis.
                                UsrPref.Calc.DFN.proc(Locidx).Setting.SolderMaskX = CDbl(XmlReader.Value)
                                UsrPref.Calc.DFN.proc(Locidx).Setting.SolderMaskY = CDbl(XmlReader.Value)
                            Case DatId.SmaskX
                                UsrPref.Calc.DFN.proc(Locidx).Setting.SolderMaskX = CDbl(XmlReader.Value)
                            Case DatId.SmaskY
                                UsrPref.Calc.DFN.proc(Locidx).Setting.SolderMaskY = CDbl(XmlReader.Value)
                            Case DatId.PmaskCal
                                UsrPref.Calc.DFN.proc(Locidx).Setting.PasteMaskMethod = CInt(XmlReader.Value)
                            Case DatId.PmaskXu
                                UsrPref.Calc.DFN.proc(Locidx).Setting.PasteMaskX = CDbl(XmlReader.Value)
                            Case DatId.PmaskYu
                                UsrPref.Calc.DFN.proc(Locidx).Setting.PasteMaskY = CDbl(XmlReader.Value)
                            Case DatId.Pmaskp
                                UsrPref.Calc.DFN.proc(Locidx).Setting.PasteMaskProcentage = CInt(XmlReader.Value)
                            Case DatId.CrnrRad
                                UsrPref.Calc.DFN.proc(Locidx).Setting.CornerRad = CDbl(XmlReader.Value)
                            Case DatId.LocEnv
                                UsrPref.Calc.DFN.proc(Locidx).iEnv = CInt(XmlReader.Value)
                            Case DatId.CYX
                                UsrPref.Calc.DFN.proc(Locidx).Env.User.Courtyard = CDbl(XmlReader.Value)
                            Case DatId.ToeGoal
                                ' The ToeGoal attribute is the only goal read in this branch and
                                ' is stored in Periphery. HeelGoal and SideGoal attributes match
                                ' no case here and are ignored.
                                UsrPref.Calc.DFN.proc(Locidx).Env.User.Periphery = CDbl(XmlReader.Value)
                        End Select
                    Next

                ElseIf nType = Xml.XmlNodeType.EndElement Then
                    ' Stops on the DFN end tag and leaves the reader there for the caller to
                    ' continue.
                    If XmlReader.Name = DatId.DFN Then Exit While
                End If

            End While

            ' Reached either at the DFN end tag or when input runs out first.
            bError = False

        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try

        Return bError

    End Function

    ''' <summary>
    ''' Same pattern as ReadCHP, but it fills UsrPref.Calc.DIOSV. Term_SV0 selects slot 0, Toe, Heel
    ''' and Side goals are stored separately, and there is no LndOnAsy case.
    ''' </summary>
    Public Function ReadDIOSV() As Boolean

        Dim Locidx As Integer
        Dim loc As Integer
        Dim bError As Boolean = True

        Try

            ''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''       READ  DIOSV BRANCH HEADER
            ''''''''''''''''''''''''''''''''''''''''''''''''''''
            For Locidx = 0 To XmlReader.AttributeCount - 1
                ' Header attributes are read in tag order; if both the default and the
                ' read-library name appear, the later one sets ReadFromLibraryName.
                XmlReader.MoveToNextAttribute()
                Select Case XmlReader.Name
                    Case DatId.DfltLib, DatId.DfltRLib
                        UsrPref.Calc.DIOSV.ReadFromLibraryName = XmlReader.Value
                    Case DatId.DfltWLib
                        UsrPref.Calc.DIOSV.WriteToLibraryName = XmlReader.Value
                End Select
            Next
            ''''''''''''''''''''''''''''''''''''''''''''''''''''
            While XmlReader.Read()

                nType = XmlReader.NodeType

                If nType = Xml.XmlNodeType.Element Then

                    Select Case XmlReader.Name

                        ' Any element name other than Term_SV0, including ones this function does
                        ' not expect, writes into slot 1.
                        Case DatId.Term_SV0
                            Locidx = 0
                        Case Else
                            Locidx = 1
                    End Select

                    For loc = 0 To (XmlReader.AttributeCount - 1)
                        XmlReader.MoveToNextAttribute()
                        Select Case XmlReader.Name
                            Case DatId.UsrCalc
                                UsrPref.Calc.DIOSV.proc(Locidx).Setting.IsDefault = CBool(XmlReader.Value)
                            Case DatId.FabTol
                                UsrPref.Calc.DIOSV.proc(Locidx).Setting.FabricationTolerance = CDbl(XmlReader.Value)
                            Case DatId.AsyTol
                                UsrPref.Calc.DIOSV.proc(Locidx).Setting.AsyTol = CDbl(XmlReader.Value)
                            Case DatId.Crnd
                                UsrPref.Calc.DIOSV.proc(Locidx).Setting.CornerRadius = CDbl(XmlReader.Value)
                            Case DatId.XYrnd
                                UsrPref.Calc.DIOSV.proc(Locidx).Setting.XYrnd = CDbl(XmlReader.Value)
                            Case DatId.Smask
                                ' A later SmaskX or SmaskY in the same tag overrides one axis, and
                                ' an earlier one is overwritten here.
                                UsrPref.Calc.DIOSV.proc(Locidx).Setting.SolderMaskX = CDbl(XmlReader.Value)
                                UsrPref.Calc.DIOSV.proc(Locidx).Setting.SolderMaskY = CDbl(XmlReader.Value)
                            Case DatId.SmaskX
                                UsrPref.Calc.DIOSV.proc(Locidx).Setting.SolderMaskX = CDbl(XmlReader.Value)
                            Case DatId.SmaskY
                                UsrPref.Calc.DIOSV.proc(Locidx).Setting.SolderMaskY = CDbl(XmlReader.Value)
                            Case DatId.PmaskCal
                                UsrPref.Calc.DIOSV.proc(Locidx).Setting.PasteMaskMethod = CInt(XmlReader.Value)
                            Case DatId.PmaskXu
                                UsrPref.Calc.DIOSV.proc(Locidx).Setting.PasteMaskX = CDbl(XmlReader.Value)
                            Case DatId.PmaskYu
                                UsrPref.Calc.DIOSV.proc(Locidx).Setting.PasteMaskY = CDbl(XmlReader.Value)
                            Case DatId.Pmaskp
                                UsrPref.Calc.DIOSV.proc(Locidx).Setting.PasteMaskProcentage = CInt(XmlReader.Value)
                            Case DatId.CrnrRad
                                UsrPref.Calc.DIOSV.proc(Locidx).Setting.CornerRad = CDbl(XmlReader.Value)
                            Case DatId.LocEnv
                                ' CInt applies the same rounding as elsewhere: "1.5" stores 2 and
                                ' "0.5" stores 0.
                                UsrPref.Calc.DIOSV.proc(Locidx).iEnv = CInt(XmlReader.Value)
                            Case DatId.CYX
                                UsrPref.Calc.DIOSV.proc(Locidx).Env.User.Courtyard = CDbl(XmlReader.Value)
                            Case DatId.ToeGoal
                                UsrPref.Calc.DIOSV.proc(Locidx).Env.User.Toe = CDbl(XmlReader.Value)
                            Case DatId.HeelGoal
                                UsrPref.Calc.DIOSV.proc(Locidx).Env.User.Heel = CDbl(XmlReader.Value)
                            Case DatId.SideGoal
                                UsrPref.Calc.DIOSV.proc(Locidx).Env.User.Side = CDbl(XmlReader.Value)
                        End Select
                    Next

                ElseIf nType = Xml.XmlNodeType.EndElement Then
                    ' Child end tags are ignored; only the DIOSV end tag ends the branch.
                    If XmlReader.Name = DatId.DIOSV Then Exit While
                End If

            End While

            ' Cleared only after the loop ends without an exception, whether at the DIOSV end tag
            ' or at end of input.
            bError = False

        Catch ex As Exception
            ' Conversion or reader failures land here. Slot values assigned before the failure are
            ' kept, and bError stays True.
            ReportExceptionCatched(ex)
        End Try

        Return bError

    End Function

End Module
