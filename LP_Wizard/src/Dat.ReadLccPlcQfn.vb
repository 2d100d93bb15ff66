' Loads the per-package calculation preferences for the LCC, PLC and QFN families from a settings
' XML stream into UsrPref.Calc. Each reader expects the shared XmlReader to sit on its family's
' opening element. It copies that element's library-name attributes first, then reads forward,
' copying recognised attributes of every nested element into a proc(...) entry until the family's
' closing tag. The readers share the module-level XmlReader and nType, so they must run one at a
' time, each leaving the reader just past the section it consumed. Each returns False when it
' finishes normally and True when an exception stopped it.
Partial Module Dat

#Region "LCC"
    ''' <summary>
    ''' Reads the LCC section. The caller must have positioned XmlReader on the LCC start element,
    ''' because the first loop walks that element's own attributes before any Read call moves the
    ''' reader.
    ''' </summary>
    Function ReadLCC() As Boolean
        Dim i, j As Integer
        ' The result starts as True and is cleared only after the loop finishes, so any exception
        ' leaves True for the caller to treat as an aborted read.
        ReadLCC = True  'Read abord flag

        Try
            ' Either default-library attribute name fills ReadFromLibraryName; if both appear, the
            ' one later in attribute order wins.
            For i = 0 To XmlReader.AttributeCount - 1
                XmlReader.MoveToNextAttribute()
                Select Case XmlReader.Name
                    Case DatId.DfltLib, DatId.DfltRLib
                        UsrPref.Calc.LCC.ReadFromLibraryName = XmlReader.Value
                    Case DatId.DfltWLib
                        UsrPref.Calc.LCC.WriteToLibraryName = XmlReader.Value
                End Select
            Next
            ' Read skips text, whitespace and comment nodes here, because only Element and
            ' EndElement nodes are acted on. If the stream ends before the closing tag, Read
            ' returns False and the function still returns False.
            Do While XmlReader.Read()
                nType = XmlReader.NodeType
                If nType = System.Xml.XmlNodeType.Element Then
                    ' Every nested element writes into proc(0), so when several child elements
                    ' carry the same attribute, the last one read decides the stored value.
                    i = 0
                    ' Attribute names not listed below are skipped silently. Values are assigned
                    ' straight from the attribute text, so a value that cannot be converted throws
                    ' and ends the read through the Catch.
                    For j = 0 To XmlReader.AttributeCount - 1
                        XmlReader.MoveToNextAttribute()
                        Select Case XmlReader.Name
                            Case DatId.UsrCalc
                                UsrPref.Calc.LCC.proc(i).Setting.IsDefault = XmlReader.Value
                            Case DatId.FabTol
                                UsrPref.Calc.LCC.proc(i).Setting.FabricationTolerance = XmlReader.Value
                            Case DatId.AsyTol
                                UsrPref.Calc.LCC.proc(i).Setting.AsyTol = XmlReader.Value
                            Case DatId.Crnd
                                UsrPref.Calc.LCC.proc(i).Setting.CornerRadius = XmlReader.Value
                            Case DatId.XYrnd
                                UsrPref.Calc.LCC.proc(i).Setting.XYrnd = XmlReader.Value
                            ' The combined solder-mask attribute sets both axes at once. An smaskX
                            ' or smaskY attribute that comes after it overrides that axis. For
                            ' example, Smask=0.05 followed by SmaskX=0.1 leaves X at 0.1 and Y at
                            ' 0.05.
                            Case DatId.Smask
                                UsrPref.Calc.LCC.proc(i).Setting.SolderMaskX = XmlReader.Value
                                UsrPref.Calc.LCC.proc(i).Setting.SolderMaskY = XmlReader.Value
                            Case DatId.SmaskX
                                UsrPref.Calc.LCC.proc(i).Setting.SolderMaskX = XmlReader.Value
                            Case DatId.SmaskY
                                UsrPref.Calc.LCC.proc(i).Setting.SolderMaskY = XmlReader.Value
                            Case DatId.PmaskCal
                                UsrPref.Calc.LCC.proc(i).Setting.PasteMaskMethod = XmlReader.Value
                            Case DatId.PmaskXu
                                UsrPref.Calc.LCC.proc(i).Setting.PasteMaskX = XmlReader.Value
                            Case DatId.PmaskYu
                                UsrPref.Calc.LCC.proc(i).Setting.PasteMaskY = XmlReader.Value
                            Case DatId.Pmaskp
                                UsrPref.Calc.LCC.proc(i).Setting.PasteMaskProcentage = XmlReader.Value
                            Case DatId.PadShp
                                UsrPref.Calc.LCC.proc(i).Setting.PadShape = XmlReader.Value
                            Case DatId.Pin1Shp
                                UsrPref.Calc.LCC.proc(i).Setting.Pin1Shape = XmlReader.Value
                            Case DatId.TrimShp
                                UsrPref.Calc.LCC.proc(i).Setting.AutoTrimShape = XmlReader.Value
                            Case DatId.CrnrRad
                                UsrPref.Calc.LCC.proc(i).Setting.CornerRad = XmlReader.Value
                            Case DatId.LndOnAsy
                                UsrPref.Calc.LCC.proc(i).Setting.LandsOnAssembly = XmlReader.Value
                            ' iEnv is stored on the proc entry itself, beside Setting, while the
                            ' goal values below go into Env.User.
                            Case DatId.LocEnv
                                UsrPref.Calc.LCC.proc(i).iEnv = XmlReader.Value
                            Case DatId.CYX
                                UsrPref.Calc.LCC.proc(i).Env.User.Courtyard = XmlReader.Value
                            Case DatId.ToeGoal
                                UsrPref.Calc.LCC.proc(i).Env.User.Toe = XmlReader.Value
                            Case DatId.HeelGoal
                                UsrPref.Calc.LCC.proc(i).Env.User.Heel = XmlReader.Value
                            Case DatId.SideGoal
                                UsrPref.Calc.LCC.proc(i).Env.User.Side = XmlReader.Value
                        End Select
                    Next
                ElseIf (nType = System.Xml.XmlNodeType.EndElement) AndAlso (XmlReader.Name = DatId.LCC) Then
                    ' Only an EndElement whose name is the LCC identifier ends the loop. Closing
                    ' tags of nested elements fall through and reading continues.
                    Exit Do
                End If
            Loop
            ReadLCC = False
        Catch ex As Exception
            ' The exception is reported and swallowed here, so the caller sees only the True
            ' result. Any preferences assigned before the failure stay in UsrPref.
            ReportExceptionCatched(ex)
        End Try

    End Function
#End Region

#Region "PLC"
    ''' <summary>
    ''' Same flow as ReadLCC, but it fills UsrPref.Calc.PLC and stops at the PLC closing tag. The
    ''' reader must start on the PLC element.
    ''' </summary>
    Function ReadPLC() As Boolean
        Dim i, j As Integer
        ReadPLC = True  'Read abord flag

        Try
            ' The loop variable i is reused later as the proc index, so it is reset below rather
            ' than left at AttributeCount.
            For i = 0 To XmlReader.AttributeCount - 1
                XmlReader.MoveToNextAttribute()
                Select Case XmlReader.Name
                    Case DatId.DfltLib, DatId.DfltRLib
                        UsrPref.Calc.PLC.ReadFromLibraryName = XmlReader.Value
                    Case DatId.DfltWLib
                        UsrPref.Calc.PLC.WriteToLibraryName = XmlReader.Value
                End Select
            Next i
            Do While XmlReader.Read()
                nType = XmlReader.NodeType
                If nType = System.Xml.XmlNodeType.Element Then
                    ' As in the LCC reader, every nested element targets proc(0), and later
                    ' elements overwrite earlier ones attribute by attribute.
                    i = 0
                    For j = 0 To XmlReader.AttributeCount - 1
                        XmlReader.MoveToNextAttribute()
                        Select Case XmlReader.Name
                            Case DatId.UsrCalc
                                UsrPref.Calc.PLC.proc(i).Setting.IsDefault = XmlReader.Value
                            Case DatId.FabTol
                                UsrPref.Calc.PLC.proc(i).Setting.FabricationTolerance = XmlReader.Value
                            Case DatId.AsyTol
                                UsrPref.Calc.PLC.proc(i).Setting.AsyTol = XmlReader.Value
                            Case DatId.Crnd
                                UsrPref.Calc.PLC.proc(i).Setting.CornerRadius = XmlReader.Value
                            Case DatId.XYrnd
                                UsrPref.Calc.PLC.proc(i).Setting.XYrnd = XmlReader.Value
                            ' The combined solder-mask attribute writes both axes. Later
                            ' SmaskX/SmaskY attributes on the same element override one axis each.
                            Case DatId.Smask
                                UsrPref.Calc.PLC.proc(i).Setting.SolderMaskX = XmlReader.Value
                                UsrPref.Calc.PLC.proc(i).Setting.SolderMaskY = XmlReader.Value
                            Case DatId.SmaskX
                                UsrPref.Calc.PLC.proc(i).Setting.SolderMaskX = XmlReader.Value
                            Case DatId.SmaskY
                                UsrPref.Calc.PLC.proc(i).Setting.SolderMaskY = XmlReader.Value
                            Case DatId.PmaskCal
                                UsrPref.Calc.PLC.proc(i).Setting.PasteMaskMethod = XmlReader.Value
                            Case DatId.PmaskXu
                                UsrPref.Calc.PLC.proc(i).Setting.PasteMaskX = XmlReader.Value
                            Case DatId.PmaskYu
                                UsrPref.Calc.PLC.proc(i).Setting.PasteMaskY = XmlReader.Value
                            Case DatId.Pmaskp
                                UsrPref.Calc.PLC.proc(i).Setting.PasteMaskProcentage = XmlReader.Value
                            Case DatId.PadShp
                                UsrPref.Calc.PLC.proc(i).Setting.PadShape = XmlReader.Value
                            Case DatId.Pin1Shp
                                UsrPref.Calc.PLC.proc(i).Setting.Pin1Shape = XmlReader.Value
                            Case DatId.TrimShp
                                UsrPref.Calc.PLC.proc(i).Setting.AutoTrimShape = XmlReader.Value
                            Case DatId.CrnrRad
                                UsrPref.Calc.PLC.proc(i).Setting.CornerRad = XmlReader.Value
                            Case DatId.LndOnAsy
                                UsrPref.Calc.PLC.proc(i).Setting.LandsOnAssembly = XmlReader.Value
                            Case DatId.LocEnv
                                UsrPref.Calc.PLC.proc(i).iEnv = XmlReader.Value
                            Case DatId.CYX
                                UsrPref.Calc.PLC.proc(i).Env.User.Courtyard = XmlReader.Value
                            Case DatId.ToeGoal
                                UsrPref.Calc.PLC.proc(i).Env.User.Toe = XmlReader.Value
                            Case DatId.HeelGoal
                                UsrPref.Calc.PLC.proc(i).Env.User.Heel = XmlReader.Value
                            Case DatId.SideGoal
                                UsrPref.Calc.PLC.proc(i).Env.User.Side = XmlReader.Value
                        End Select
                    Next j
                ElseIf (nType = System.Xml.XmlNodeType.EndElement) AndAlso (XmlReader.Name = DatId.PLC) Then
                    ' Leaving on the PLC end tag puts the reader on that node, so the next section
                    ' reader starts from there.
                    Exit Do
                End If
            Loop
            ReadPLC = False
        Catch ex As Exception
            ' Failures are reported and the True flag set at the start is returned; values already
            ' copied are not rolled back.
            ReportExceptionCatched(ex)
        End Try

    End Function
#End Region

#Region "QFN"
    ''' <summary>
    ''' Reads the QFN section. Unlike LCC and PLC, it stores each termination style in its own proc
    ''' slot, chosen by the child element's name, and it also accepts periphery and thermal-tab
    ''' attributes.
    ''' </summary>
    Function ReadQFN() As Boolean
        Dim i, j As Integer
        ReadQFN = True  'Read abord flag

        Try
            ' Library-name attributes of the QFN start element are read before the reader moves
            ' on, so the reader must be positioned on that element.
            For i = 0 To XmlReader.AttributeCount - 1
                XmlReader.MoveToNextAttribute()
                Select Case XmlReader.Name
                    Case DatId.DfltLib, DatId.DfltRLib
                        UsrPref.Calc.QFN.ReadFromLibraryName = XmlReader.Value
                    Case DatId.DfltWLib
                        UsrPref.Calc.QFN.WriteToLibraryName = XmlReader.Value
                End Select
            Next
            Do While XmlReader.Read()
                nType = XmlReader.NodeType
                If nType = System.Xml.XmlNodeType.Element Then
                    ' The element name selects the proc slot, so proc must hold at least indices 0
                    ' to 3. An index beyond the array throws and is caught as an aborted read.
                    Select Case XmlReader.Name
                        Case DatId.TermFNPB
                            i = 1 'Index for Pullback
                        Case DatId.TermFNEr
                            i = 2 'Index for Tie End Rounded
                        ' The plain string names accepted with each identifier route elements
                        ' written under those names to the same slots.
                        Case DatId.TermFNPBr, "flat_no_lead_pull-back_r"
                            i = 3 'Index for Rounded Pullback
                        ' Elements with this name share slot 1 with the pull-back element.
                        ' Whichever of the two appears later in the file overwrites the attributes
                        ' both carry.
                        Case DatId.TermFNPBd, "flat_no_lead_pull-back_d"
                            i = 1  'Index for Backward compatibility "flat_no_lead_pull-back_d"
                        Case DatId.TermFNEd
                            i = 0 'Index for Tie End squared
                        ' Unrecognised element names, including the enclosing QFN element's
                        ' children of unknown kind, default to slot 0, the same slot as the
                        ' squared tie-end style.
                        Case Else
                            'LP IPC2220 - replace 0 index by default attributes (Tie end)
                            i = 0
                    End Select

                    ' Attributes are applied to the slot chosen above. For example, an element
                    ' matching TermFNEr with a FabTol attribute sets
                    ' proc(2).Setting.FabricationTolerance.
                    For j = 0 To XmlReader.AttributeCount - 1
                        XmlReader.MoveToNextAttribute()
                        Select Case XmlReader.Name
                            Case DatId.UsrCalc
                                UsrPref.Calc.QFN.proc(i).Setting.IsDefault = XmlReader.Value
                            Case DatId.FabTol
                                UsrPref.Calc.QFN.proc(i).Setting.FabricationTolerance = XmlReader.Value
                            Case DatId.AsyTol
                                UsrPref.Calc.QFN.proc(i).Setting.AsyTol = XmlReader.Value
                            Case DatId.Crnd
                                UsrPref.Calc.QFN.proc(i).Setting.CornerRadius = XmlReader.Value
                            Case DatId.XYrnd
                                UsrPref.Calc.QFN.proc(i).Setting.XYrnd = XmlReader.Value
                            ' The combined solder-mask attribute sets both axes, and a later
                            ' per-axis attribute on the same element overrides one of them.
                            Case DatId.Smask
                                UsrPref.Calc.QFN.proc(i).Setting.SolderMaskX = XmlReader.Value
                                UsrPref.Calc.QFN.proc(i).Setting.SolderMaskY = XmlReader.Value
                            Case DatId.SmaskX
                                UsrPref.Calc.QFN.proc(i).Setting.SolderMaskX = XmlReader.Value
                            Case DatId.SmaskY
                                UsrPref.Calc.QFN.proc(i).Setting.SolderMaskY = XmlReader.Value
                            Case DatId.PmaskCal
                                UsrPref.Calc.QFN.proc(i).Setting.PasteMaskMethod = XmlReader.Value
                            Case DatId.PmaskXu
                                UsrPref.Calc.QFN.proc(i).Setting.PasteMaskX = XmlReader.Value
                            Case DatId.PmaskYu
                                UsrPref.Calc.QFN.proc(i).Setting.PasteMaskY = XmlReader.Value
                            Case DatId.Pmaskp
                                UsrPref.Calc.QFN.proc(i).Setting.PasteMaskProcentage = XmlReader.Value
                            Case DatId.PadShp
                                UsrPref.Calc.QFN.proc(i).Setting.PadShape = XmlReader.Value
                            Case DatId.Pin1Shp
                                UsrPref.Calc.QFN.proc(i).Setting.Pin1Shape = XmlReader.Value
                            Case DatId.TrimShp
                                UsrPref.Calc.QFN.proc(i).Setting.AutoTrimShape = XmlReader.Value
                            Case DatId.CrnrRad
                                UsrPref.Calc.QFN.proc(i).Setting.CornerRad = XmlReader.Value
                            Case DatId.LndOnAsy
                                UsrPref.Calc.QFN.proc(i).Setting.LandsOnAssembly = XmlReader.Value
                            Case DatId.LocEnv
                                UsrPref.Calc.QFN.proc(i).iEnv = XmlReader.Value
                            Case DatId.CYX
                                UsrPref.Calc.QFN.proc(i).Env.User.Courtyard = XmlReader.Value
                            Case DatId.ToeGoal
                                UsrPref.Calc.QFN.proc(i).Env.User.Toe = XmlReader.Value
                            Case DatId.HeelGoal
                                UsrPref.Calc.QFN.proc(i).Env.User.Heel = XmlReader.Value
                            Case DatId.SideGoal
                                UsrPref.Calc.QFN.proc(i).Env.User.Side = XmlReader.Value
                            ' Periphery and ThermalTabName are read only in the QFN section; the
                            ' LCC and PLC readers ignore these attributes.
                            Case DatId.PphyGoal
                                UsrPref.Calc.QFN.proc(i).Env.User.Periphery = XmlReader.Value
                            Case DatId.ToeGoal
                                UsrPref.Calc.QFN.proc(i).Env.User.Toe = XmlReader.Value
                            Case DatId.ThermalTabName
                                UsrPref.Calc.QFN.proc(i).Setting.ThermalTabName = XmlReader.Value
                        End Select
                    Next j
                ElseIf (nType = System.Xml.XmlNodeType.EndElement) AndAlso (XmlReader.Name = DatId.QFN) Then
                    ' Only the QFN closing tag stops the loop. The closing tags of
                    ' termination-style elements are passed over.
                    Exit Do
                End If
            Loop
            ' Reached only when the loop ends without an exception, either at the QFN end tag or
            ' at the end of the stream.
            ReadQFN = False
        Catch ex As Exception
            ' The exception is reported and the True flag is returned, so a caller can stop
            ' loading the remaining sections.
            ReportExceptionCatched(ex)
        End Try
    End Function
#End Region

End Module
