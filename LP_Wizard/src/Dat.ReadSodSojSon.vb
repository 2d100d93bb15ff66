' Loads the SOD, SOJ and SON sections of a preferences XML document into UsrPref.Calc, one
' function per section, all driven by the shared XmlReader. Each function expects the reader to be
' positioned on its section's start element. It first reads that element's attributes for the
' library names, then walks the following nodes. For each child element it picks a proc slot
' (Term) from the element's name and copies the element's attributes into that slot's Setting and
' Env.User fields. Reading stops at the end tag named after the section, and the shared nType
' field is overwritten on every node.
Partial Module Dat
#Region "Read SOD settings"
    ''' <summary>
    ''' Returns False when the SOD section was read through to its end and True when an exception
    ''' interrupted it; settings copied before the failure stay in UsrPref.Calc.SOD.
    ''' </summary>
    Public Function ReadSOD() As Boolean
        ' Starts as True so that any exception, which skips the assignment at the end of the Try,
        ' is reported to the caller as a failed read.
        Dim Retry As Boolean = True
        Try
            Dim j As Integer
            ' The reader is still on the SOD start element here, so AttributeCount is that
            ' element's count; the first MoveToNextAttribute lands on the first attribute and each
            ' later call steps to the next one.
            For j = 0 To XmlReader.AttributeCount - 1
                XmlReader.MoveToNextAttribute()

                Select Case XmlReader.Name
                    ' DfltLib and DfltRLib both feed the read library name, so if both are present
                    ' the one that comes later in the element wins.
                    Case DatId.DfltLib, DatId.DfltRLib
                        UsrPref.Calc.SOD.ReadFromLibraryName = XmlReader.Value
                    Case DatId.DfltWLib
                        UsrPref.Calc.SOD.WriteToLibraryName = XmlReader.Value
                End Select
            Next j

            ' Term selects which proc slot the current child element's attributes fill: 0 for the
            ' TermGW63 element and 1 for any other element name.
            Dim Term As Integer
            ' Read moves off the last attribute to the next node, so the first node examined is
            ' whatever follows the SOD start tag.
            Do While XmlReader.Read
                ' nType is the module's shared field, not a local, so its last value is still
                ' visible to other code after this function returns.
                nType = XmlReader.NodeType
                If nType = Xml.XmlNodeType.Element Then
                    Select Case XmlReader.Name
                        Case DatId.TermGW63 : Term = 0
                        ' Unrecognized element names are not skipped; their attributes still land
                        ' in slot 1 and can overwrite values set by an earlier child.
                        Case Else : Term = 1
                    End Select
                    Dim i As Integer
                    ' An element without attributes runs no iterations and changes nothing, though
                    ' Term is still set for it.
                    For i = 0 To XmlReader.AttributeCount - 1
                        XmlReader.MoveToNextAttribute()

                        Select Case XmlReader.Name
                            ' CType from a string follows Visual Basic conversion rules; a value
                            ' that cannot be converted throws, which ends the loop through the
                            ' Catch below with the rest of the section unread.
                            Case DatId.UsrCalc : UsrPref.Calc.SOD.proc(Term).Setting.IsDefault = CType(XmlReader.Value, Boolean)
                            Case DatId.FabTol : UsrPref.Calc.SOD.proc(Term).Setting.FabricationTolerance = CType(XmlReader.Value, Double)
                            Case DatId.AsyTol : UsrPref.Calc.SOD.proc(Term).Setting.AsyTol = CType(XmlReader.Value, Double)
                            Case DatId.Crnd : UsrPref.Calc.SOD.proc(Term).Setting.CornerRadius = CType(XmlReader.Value, Double)
                            Case DatId.XYrnd : UsrPref.Calc.SOD.proc(Term).Setting.XYrnd = CType(XmlReader.Value, Double)
                            ' Smask writes one value to both axes, and a later SmaskX or SmaskY on
                            ' the same element overrides a single axis: Smask="0.05" followed by
                            ' SmaskX="0.1" leaves X = 0.1 and Y = 0.05, while the reverse order
                            ' leaves both at 0.05.
                            Case DatId.Smask : UsrPref.Calc.SOD.proc(Term).Setting.SolderMaskX = CType(XmlReader.Value, Double)
                                UsrPref.Calc.SOD.proc(Term).Setting.SolderMaskY = CType(XmlReader.Value, Double)
                            Case DatId.SmaskX : UsrPref.Calc.SOD.proc(Term).Setting.SolderMaskX = CType(XmlReader.Value, Double)
                            Case DatId.SmaskY : UsrPref.Calc.SOD.proc(Term).Setting.SolderMaskY = CType(XmlReader.Value, Double)
                            Case DatId.PmaskCal : UsrPref.Calc.SOD.proc(Term).Setting.PasteMaskMethod = CType(XmlReader.Value, Integer)
                            Case DatId.PmaskXu : UsrPref.Calc.SOD.proc(Term).Setting.PasteMaskX = CType(XmlReader.Value, Double)
                            Case DatId.PmaskYu : UsrPref.Calc.SOD.proc(Term).Setting.PasteMaskY = CType(XmlReader.Value, Double)
                            Case DatId.Pmaskp : UsrPref.Calc.SOD.proc(Term).Setting.PasteMaskProcentage = CType(XmlReader.Value, Integer)
                            Case DatId.PadShp : UsrPref.Calc.SOD.proc(Term).Setting.PadShape = CType(XmlReader.Value, Integer)
                            Case DatId.Pin1Shp : UsrPref.Calc.SOD.proc(Term).Setting.Pin1Shape = CType(XmlReader.Value, Integer)
                            Case DatId.TrimShp : UsrPref.Calc.SOD.proc(Term).Setting.AutoTrimShape = CType(XmlReader.Value, Integer)
                            Case DatId.CrnrRad : UsrPref.Calc.SOD.proc(Term).Setting.CornerRad = CType(XmlReader.Value, Double)
                            Case DatId.LndOnAsy : UsrPref.Calc.SOD.proc(Term).Setting.LandsOnAssembly = CType(XmlReader.Value, Integer)
                            ' LocEnv sets iEnv on the proc itself, while CYX and the goal
                            ' attributes below write the user values held in Env.User.
                            Case DatId.LocEnv : UsrPref.Calc.SOD.proc(Term).iEnv = CType(XmlReader.Value, Integer)
                            Case DatId.CYX : UsrPref.Calc.SOD.proc(Term).Env.User.Courtyard = CType(XmlReader.Value, Double)
                            Case DatId.ToeGoal : UsrPref.Calc.SOD.proc(Term).Env.User.Toe = CType(XmlReader.Value, Double)
                            Case DatId.HeelGoal : UsrPref.Calc.SOD.proc(Term).Env.User.Heel = CType(XmlReader.Value, Double)
                            Case DatId.SideGoal : UsrPref.Calc.SOD.proc(Term).Env.User.Side = CType(XmlReader.Value, Double)
                        End Select
                    Next i
                End If
                ' Only an end tag named SOD stops the loop; end tags of child elements fall
                ' through and reading continues.
                If nType = Xml.XmlNodeType.EndElement Then
                    If XmlReader.Name = DatId.SOD Then Exit Do
                End If
            Loop
            ' Reached when the loop ended on the SOD end tag or when Read returned False at the
            ' end of the input.
            Retry = False
        Catch ex As Exception
            ' The exception is reported and swallowed here, so the caller learns of it only
            ' through the True return value.
            Call ReportExceptionCatched(ex)
        End Try
        Return Retry
    End Function
#End Region
#Region "Read SOJ settings"
    ''' <summary>
    ''' Follows the same flow as ReadSOD, but fills UsrPref.Calc.SOJ and stops at the SOJ end tag.
    ''' </summary>
    Public Function ReadSOJ() As Boolean
        Dim Retry As Boolean = True
        Try
            Dim j As Integer
            ' As in ReadSOD, this loop reads the section element's own attributes, so the reader
            ' must be on the SOJ start tag when the function is called.
            For j = 0 To XmlReader.AttributeCount - 1
                XmlReader.MoveToNextAttribute()

                Select Case XmlReader.Name
                    Case DatId.DfltLib, DatId.DfltRLib
                        UsrPref.Calc.SOJ.ReadFromLibraryName = XmlReader.Value
                    Case DatId.DfltWLib
                        UsrPref.Calc.SOJ.WriteToLibraryName = XmlReader.Value
                End Select
            Next j
            Dim Term As Integer
            Do While XmlReader.Read
                nType = XmlReader.NodeType
                If nType = Xml.XmlNodeType.Element Then
                    ' SOJ uses a single slot: every child element writes into proc(0) whatever its
                    ' name, so an attribute repeated on several children keeps the value from the
                    ' last one read.
                    Term = 0
                    Dim i As Integer
                    For i = 0 To XmlReader.AttributeCount - 1
                        XmlReader.MoveToNextAttribute()

                        Select Case XmlReader.Name
                            Case DatId.UsrCalc : UsrPref.Calc.SOJ.proc(Term).Setting.IsDefault = CType(XmlReader.Value, Boolean)
                            Case DatId.FabTol : UsrPref.Calc.SOJ.proc(Term).Setting.FabricationTolerance = CType(XmlReader.Value, Double)
                            Case DatId.AsyTol : UsrPref.Calc.SOJ.proc(Term).Setting.AsyTol = CType(XmlReader.Value, Double)
                            Case DatId.Crnd : UsrPref.Calc.SOJ.proc(Term).Setting.CornerRadius = CType(XmlReader.Value, Double)
                            Case DatId.XYrnd : UsrPref.Calc.SOJ.proc(Term).Setting.XYrnd = CType(XmlReader.Value, Double)
                            ' As in ReadSOD, a SmaskX or SmaskY attribute that comes later on the
                            ' same element overrides the axis set here.
                            Case DatId.Smask : UsrPref.Calc.SOJ.proc(Term).Setting.SolderMaskX = CType(XmlReader.Value, Double)
                                UsrPref.Calc.SOJ.proc(Term).Setting.SolderMaskY = CType(XmlReader.Value, Double)
                            Case DatId.SmaskX : UsrPref.Calc.SOJ.proc(Term).Setting.SolderMaskX = CType(XmlReader.Value, Double)
                            Case DatId.SmaskY : UsrPref.Calc.SOJ.proc(Term).Setting.SolderMaskY = CType(XmlReader.Value, Double)
                            Case DatId.PmaskCal : UsrPref.Calc.SOJ.proc(Term).Setting.PasteMaskMethod = CType(XmlReader.Value, Integer)
                            Case DatId.PmaskXu : UsrPref.Calc.SOJ.proc(Term).Setting.PasteMaskX = CType(XmlReader.Value, Double)
                            Case DatId.PmaskYu : UsrPref.Calc.SOJ.proc(Term).Setting.PasteMaskY = CType(XmlReader.Value, Double)
                            Case DatId.Pmaskp : UsrPref.Calc.SOJ.proc(Term).Setting.PasteMaskProcentage = CType(XmlReader.Value, Integer)
                            Case DatId.PadShp : UsrPref.Calc.SOJ.proc(Term).Setting.PadShape = CType(XmlReader.Value, Integer)
                            Case DatId.Pin1Shp : UsrPref.Calc.SOJ.proc(Term).Setting.Pin1Shape = CType(XmlReader.Value, Integer)
                            Case DatId.TrimShp : UsrPref.Calc.SOJ.proc(Term).Setting.AutoTrimShape = CType(XmlReader.Value, Integer)
                            Case DatId.CrnrRad : UsrPref.Calc.SOJ.proc(Term).Setting.CornerRad = CType(XmlReader.Value, Double)
                            Case DatId.LndOnAsy : UsrPref.Calc.SOJ.proc(Term).Setting.LandsOnAssembly = CType(XmlReader.Value, Integer)
                            Case DatId.LocEnv : UsrPref.Calc.SOJ.proc(Term).iEnv = CType(XmlReader.Value, Integer)
                            Case DatId.CYX : UsrPref.Calc.SOJ.proc(Term).Env.User.Courtyard = CType(XmlReader.Value, Double)
                            Case DatId.ToeGoal : UsrPref.Calc.SOJ.proc(Term).Env.User.Toe = CType(XmlReader.Value, Double)
                            Case DatId.HeelGoal : UsrPref.Calc.SOJ.proc(Term).Env.User.Heel = CType(XmlReader.Value, Double)
                            Case DatId.SideGoal : UsrPref.Calc.SOJ.proc(Term).Env.User.Side = CType(XmlReader.Value, Double)
                        End Select
                    Next i
                End If
                If nType = Xml.XmlNodeType.EndElement Then
                    If XmlReader.Name = DatId.SOJ Then Exit Do
                End If
            Loop
            ' The section was read without an exception, so the caller is told not to retry.
            Retry = False
        Catch ex As Exception
            Call ReportExceptionCatched(ex)
        End Try
        Return Retry
    End Function
#End Region
#Region "Read SON settings"
    ''' <summary>
    ''' Follows the same flow as ReadSOD, but fills UsrPref.Calc.SON, maps element names onto four
    ''' slots and reads three attributes the other readers ignore.
    ''' </summary>
    Public Function ReadSON() As Boolean
        Dim Retry As Boolean = True
        Try
            Dim j As Integer
            For j = 0 To XmlReader.AttributeCount - 1
                XmlReader.MoveToNextAttribute()

                Select Case XmlReader.Name
                    Case DatId.DfltLib, DatId.DfltRLib
                        UsrPref.Calc.SON.ReadFromLibraryName = XmlReader.Value
                    Case DatId.DfltWLib
                        UsrPref.Calc.SON.WriteToLibraryName = XmlReader.Value
                End Select
            Next j
            ' Term ranges over slots 0 to 3 of UsrPref.Calc.SON.proc, chosen by the child
            ' element's name below.
            Dim Term As Integer
            Do While XmlReader.Read
                nType = XmlReader.NodeType
                If nType = Xml.XmlNodeType.Element Then
                    ' TermFNPB and TermFNPBd both map to slot 1, so when both elements appear,
                    ' attributes on the later one override matching values from the earlier one.
                    Select Case XmlReader.Name
                        Case DatId.TermFNPB : Term = 1
                        Case DatId.TermFNEr : Term = 2
                        ' The literal string is accepted as a second name next to DatId.TermFNPBr,
                        ' so an element with either name fills slot 3; the literal on the next
                        ' line works the same way for slot 1.
                        Case DatId.TermFNPBr, "flat_no_lead_pull-back_r" : Term = 3
                        Case DatId.TermFNPBd, "flat_no_lead_pull-back_d" : Term = 1
                        Case DatId.TermFNEd : Term = 0
                        ' TermFNEd and any unrecognized element name share slot 0.
                        Case Else : Term = 0
                    End Select
                    Dim i As Integer
                    For i = 0 To XmlReader.AttributeCount - 1
                        XmlReader.MoveToNextAttribute()

                        Select Case XmlReader.Name
                            ' The conversions here behave as in ReadSOD: a value that fails
                            ' conversion stops the read with the remaining attributes and elements
                            ' unprocessed.
                            Case DatId.UsrCalc : UsrPref.Calc.SON.proc(Term).Setting.IsDefault = CType(XmlReader.Value, Boolean)
                            Case DatId.FabTol : UsrPref.Calc.SON.proc(Term).Setting.FabricationTolerance = CType(XmlReader.Value, Double)
                            Case DatId.AsyTol : UsrPref.Calc.SON.proc(Term).Setting.AsyTol = CType(XmlReader.Value, Double)
                            Case DatId.Crnd : UsrPref.Calc.SON.proc(Term).Setting.CornerRadius = CType(XmlReader.Value, Double)
                            Case DatId.XYrnd : UsrPref.Calc.SON.proc(Term).Setting.XYrnd = CType(XmlReader.Value, Double)
                            Case DatId.Smask : UsrPref.Calc.SON.proc(Term).Setting.SolderMaskX = CType(XmlReader.Value, Double)
                                UsrPref.Calc.SON.proc(Term).Setting.SolderMaskY = CType(XmlReader.Value, Double)
                            Case DatId.SmaskX : UsrPref.Calc.SON.proc(Term).Setting.SolderMaskX = CType(XmlReader.Value, Double)
                            Case DatId.SmaskY : UsrPref.Calc.SON.proc(Term).Setting.SolderMaskY = CType(XmlReader.Value, Double)
                            Case DatId.PmaskCal : UsrPref.Calc.SON.proc(Term).Setting.PasteMaskMethod = CType(XmlReader.Value, Integer)
                            Case DatId.PmaskXu : UsrPref.Calc.SON.proc(Term).Setting.PasteMaskX = CType(XmlReader.Value, Double)
                            Case DatId.PmaskYu : UsrPref.Calc.SON.proc(Term).Setting.PasteMaskY = CType(XmlReader.Value, Double)
                            Case DatId.Pmaskp : UsrPref.Calc.SON.proc(Term).Setting.PasteMaskProcentage = CType(XmlReader.Value, Integer)
                            Case DatId.PadShp : UsrPref.Calc.SON.proc(Term).Setting.PadShape = CType(XmlReader.Value, Integer)
                            Case DatId.Pin1Shp : UsrPref.Calc.SON.proc(Term).Setting.Pin1Shape = CType(XmlReader.Value, Integer)
                            Case DatId.TrimShp : UsrPref.Calc.SON.proc(Term).Setting.AutoTrimShape = CType(XmlReader.Value, Integer)
                            Case DatId.CrnrRad : UsrPref.Calc.SON.proc(Term).Setting.CornerRad = CType(XmlReader.Value, Double)
                            Case DatId.LndOnAsy : UsrPref.Calc.SON.proc(Term).Setting.LandsOnAssembly = CType(XmlReader.Value, Integer)
                            Case DatId.LocEnv : UsrPref.Calc.SON.proc(Term).iEnv = CType(XmlReader.Value, Integer)
                            Case DatId.CYX : UsrPref.Calc.SON.proc(Term).Env.User.Courtyard = CType(XmlReader.Value, Double)
                            Case DatId.ToeGoal : UsrPref.Calc.SON.proc(Term).Env.User.Toe = CType(XmlReader.Value, Double)
                            Case DatId.HeelGoal : UsrPref.Calc.SON.proc(Term).Env.User.Heel = CType(XmlReader.Value, Double)
                            Case DatId.SideGoal : UsrPref.Calc.SON.proc(Term).Env.User.Side = CType(XmlReader.Value, Double)
                            ' PphyGoal is read only for SON and sets the Periphery user value of
                            ' the selected slot.
                            Case DatId.PphyGoal : UsrPref.Calc.SON.proc(Term).Env.User.Periphery = CType(XmlReader.Value, Double)
                            Case DatId.ToeGoal : UsrPref.Calc.SON.proc(Term).Env.User.Toe = CType(XmlReader.Value, Double)
                            ' The ThermalTabName attribute is stored as a Boolean, so its text
                            ' must be something CType accepts as Boolean, such as True, False or a
                            ' number.
                            Case DatId.ThermalTabName : UsrPref.Calc.SON.proc(Term).Setting.ThermalTabName = CType(XmlReader.Value, Boolean)
                        End Select
                    Next i
                End If
                If nType = Xml.XmlNodeType.EndElement Then
                    ' Stopping at the SON end tag leaves the reader on that tag for whatever
                    ' parses the next section.
                    If XmlReader.Name = DatId.SON Then Exit Do
                End If
            Loop
            Retry = False
        Catch ex As Exception
            Call ReportExceptionCatched(ex)
        End Try
        ' False only when the Try block ran to completion; True after any exception, with earlier
        ' slots already updated.
        Return Retry
    End Function
#End Region
End Module
