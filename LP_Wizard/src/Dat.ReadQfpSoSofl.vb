' Loads the saved user preferences for three package families (QFP, small outline and small
' outline flat lead) from an XML stream into the shared UsrPref.Calc tree. Each reader expects the
' module's XmlReader to sit on that family's opening element. It first copies the element's
' library-name attributes, then reads forward node by node. Along the way it converts each
' recognised attribute of every child element into a field of a proc slot, until it meets the
' family's closing tag. ReadQFP and ReadSO pick one of four slots from the child element's name,
' ReadSOFL always writes slot 0, and each returns True only when an exception interrupted the
' read.
Imports System.IO
Imports System.Xml
Partial Module Dat

    ' ************************************************************************************************
    '   User preference for QFP
    ' ************************************************************************************************
    '<QFP DfltLib="IPC7351 Nominal" DfltWLib="IPC7351 Nominal" TermGW62="" TermOFRL62="" TermGW63="" TermOFRL63="">
    '    <Elm GW62="" OFRL62="" UsrCalc="True" LndOnAsy="1" ThermalTabName="0" PmaskCal="1" FabTol="0.20" AsyTol="0.20" Crnd="..." XYrnd="..." PmaskXu="..." PmaskYu="..." Pmaskp="..." PadShp="..." Pin1Shp="..." TrimShp="..."  CrnrRad="..." Smask="..." SmaskX="..." SmaskY="..." CYX="..."  ToeGoal="-0.40" HeelGoal="-0.05" SideGoal="-0.05"/>
    '</QFP>
    Public Function ReadQFP() As Boolean
        ' i first counts the attributes of the section element and is then reused as the proc slot
        ' index; ii walks the attributes of each child element.
        Dim i As Integer, ii As Integer
        ' Starts as True and is cleared only after the whole section has been read, so the caller
        ' receives True exactly when an exception was caught below.
        Dim bError As Boolean = True
        Try
            ' read the Libraries Input Path:
            For i = 0 To XmlReader.AttributeCount - 1
                ' The first call moves from the element onto its first attribute and each later
                ' call onto the next one, so exactly AttributeCount attributes are visited in
                ' document order, and Value yields the current attribute's text.
                XmlReader.MoveToNextAttribute()
                Select Case XmlReader.Name
                    ' DfltLib and DfltRLib both fill the read library; if both are present, the
                    ' one written later in the element wins. Attributes not matched here are
                    ' skipped.
                    Case DatId.DfltLib, DatId.DfltRLib
                        UsrPref.Calc.QFP.ReadFromLibraryName = XmlReader.Value
                    Case DatId.DfltWLib
                        UsrPref.Calc.QFP.WriteToLibraryName = XmlReader.Value
                End Select
            Next i
            ' Resets the slot index after its use as a loop counter, so child elements that come
            ' before any slot-selecting element write into proc(0).
            i = 0
            ' -----------------------------------
            ' read the rest of the preferences
            While XmlReader.Read()
                ' nType is shared module state rather than a local; it holds the kind of node just
                ' read. Read continues past the section's start tag even though the reader was
                ' left on one of its attributes.
                nType = XmlReader.NodeType
                If nType = XmlNodeType.Element Then
                    ' Only the four elements named by these DatId values change the target slot:
                    ' TermGW62 gives 0, TermGW63 gives 1, TermOFRL62 gives 2 and TermOFRL63 gives
                    ' 3. Any other element, such as Elm, keeps the slot chosen last, so <TermGW63
                    ' FabTol="0.10"/> followed by <Elm AsyTol="0.3"/> puts both values into
                    ' proc(1).
                    Select Case XmlReader.Name
                        Case DatId.TermGW62
                            i = 0
                        Case DatId.TermGW63
                            i = 1
                        Case DatId.TermOFRL62
                            i = 2
                        Case DatId.TermOFRL63
                            i = 3
                    End Select
                    For ii = 0 To XmlReader.AttributeCount - 1
                        XmlReader.MoveToNextAttribute()
                        Select Case XmlReader.Name
                            Case DatId.UsrCalc
                                ' CType from String to Boolean accepts "True" or "False" and also
                                ' numeric text, where "0" gives False and any other number gives
                                ' True. Text that converts to neither throws, which abandons the
                                ' rest of the section through the Catch below.
                                UsrPref.Calc.QFP.proc(i).Setting.IsDefault = CType(XmlReader.Value, Boolean)
                            Case DatId.FabTol
                                UsrPref.Calc.QFP.proc(i).Setting.FabricationTolerance = CType(XmlReader.Value, Double)
                            Case DatId.AsyTol
                                UsrPref.Calc.QFP.proc(i).Setting.AsyTol = CType(XmlReader.Value, Double)
                            Case DatId.Crnd 'Legacy
                                UsrPref.Calc.QFP.proc(i).Setting.CornerRadius = CType(XmlReader.Value, Double)
                            Case DatId.XYrnd
                                UsrPref.Calc.QFP.proc(i).Setting.XYrnd = CType(XmlReader.Value, Double)
                            Case DatId.Smask 'Legacy
                                ' The single Smask value sets both axes at once. Attributes are
                                ' applied in document order, so a SmaskX or SmaskY that follows
                                ' Smask overrides that axis, while one that precedes it is
                                ' overwritten.
                                UsrPref.Calc.QFp.proc(i).Setting.SolderMaskX = CType(XmlReader.Value, Double)
                                UsrPref.Calc.QFp.proc(i).Setting.SolderMaskY = CType(XmlReader.Value, Double)
                            Case DatId.SmaskX
                                UsrPref.Calc.QFP.proc(i).Setting.SolderMaskX = CType(XmlReader.Value, Double)
                            Case DatId.SmaskY
                                UsrPref.Calc.QFP.proc(i).Setting.SolderMaskY = CType(XmlReader.Value, Double)
                            Case DatId.PmaskCal
                                UsrPref.Calc.QFP.proc(i).Setting.PasteMaskMethod = CType(XmlReader.Value, Integer)
                            Case DatId.PmaskXu
                                UsrPref.Calc.QFP.proc(i).Setting.PasteMaskX = CType(XmlReader.Value, Double)
                            Case DatId.PmaskYu
                                UsrPref.Calc.QFP.proc(i).Setting.PasteMaskY = CType(XmlReader.Value, Double)
                            Case DatId.Pmaskp
                                UsrPref.Calc.QFP.proc(i).Setting.PasteMaskProcentage = CType(XmlReader.Value, Integer)
                            Case DatId.PadShp
                                UsrPref.Calc.QFP.proc(i).Setting.PadShape = CType(XmlReader.Value, Integer)
                            Case DatId.Pin1Shp
                                UsrPref.Calc.QFP.proc(i).Setting.Pin1Shape = CType(XmlReader.Value, Integer)
                            Case DatId.TrimShp
                                UsrPref.Calc.QFP.proc(i).Setting.AutoTrimShape = CType(XmlReader.Value, Integer)
                            Case DatId.CrnrRad
                                UsrPref.Calc.QFp.proc(i).Setting.CornerRad = CType(XmlReader.Value, Double)
                            Case DatId.LndOnAsy
                                UsrPref.Calc.QFP.proc(i).Setting.LandsOnAssembly = CType(XmlReader.Value, Integer)
                            Case DatId.LocEnv
                                ' LocEnv sets the slot's iEnv index directly, while CYX and the
                                ' three goal attributes below write the Env.User values of that
                                ' same slot.
                                UsrPref.Calc.QFP.proc(i).iEnv = CType(XmlReader.Value, Integer)
                            Case DatId.CYX
                                UsrPref.Calc.QFP.proc(i).Env.User.Courtyard = CType(XmlReader.Value, Double)
                            Case DatId.ToeGoal
                                UsrPref.Calc.QFP.proc(i).Env.User.Toe = CType(XmlReader.Value, Double)
                            Case DatId.HeelGoal
                                UsrPref.Calc.QFP.proc(i).Env.User.Heel = CType(XmlReader.Value, Double)
                            Case DatId.SideGoal
                                UsrPref.Calc.QFP.proc(i).Env.User.Side = CType(XmlReader.Value, Double)
                            Case DatId.ThermalTabName
                                ' ThermalTabName is stored as a Boolean, so a saved "0" reads back
                                ' as False and "1" as True.
                                UsrPref.Calc.QFP.proc(i).Setting.ThermalTabName = CType(XmlReader.Value, Boolean)
                        End Select
                    Next ii
                ElseIf nType = XmlNodeType.EndElement Then
                    ' Only the family's own closing tag ends the read. Self-closing children such
                    ' as <Elm .../> produce no EndElement node, and closing tags with other names
                    ' fall through. If the stream ends first, Read returns False and the loop also
                    ' finishes without an error.
                    If XmlReader.Name = DatId.QFP Then
                        Exit While
                    End If
                End If
            End While
            ' Reached only when the loop ends normally. Values assigned before an exception stay
            ' in UsrPref even though the function then reports failure.
            bError = False
        Catch ex As Exception
            ' The exception is reported and swallowed, and the reader is left wherever the failure
            ' happened, so only the returned flag tells whether the section was fully read.
            ReportExceptionCatched(ex)
        End Try
        ' True means the read failed; False means it completed.
        Return bError
    End Function
    ' ************************************************************************************************
    '   User preference for Small Outline
    ' ************************************************************************************************
    '<SOIC DfltLib="IPC7351 Nominal" DfltWLib="IPC7351 Nominal" TermGW62="DS(0.5 mm,0.25 mm)" TermOFRL62="" TermGW63="DL(0.7 mm,0.35 mm)" TermOFRL63="">
    '    <Elm GW62="" OFRL62="" UsrCalc="True" LndOnAsy="1" ThermalTabName="0" PmaskCal="1" FabTol="0.20" AsyTol="0.20" Crnd="..." XYrnd="..." PmaskXu="..." PmaskYu="..." Pmaskp="..." PadShp="..." Pin1Shp="..." TrimShp="..."  CrnrRad="..." Smask="..." SmaskX="..." SmaskY="..." CYX="..."  ToeGoal="-0.40" HeelGoal="-0.05" SideGoal="-0.05"/>
    '</SOIC>
    Public Function ReadSO() As Boolean
        ' Follows the same two-phase scheme as ReadQFP, but fills UsrPref.Calc.SO and stops at the
        ' SOIC closing tag.
        Dim i As Integer, ii As Integer
        Dim bError As Boolean = True
        Try
            ' read the Libraries Input Path:
            For i = 0 To XmlReader.AttributeCount - 1
                XmlReader.MoveToNextAttribute()
                Select Case XmlReader.Name
                    Case DatId.DfltLib, DatId.DfltRLib
                        UsrPref.Calc.SO.ReadFromLibraryName = XmlReader.Value
                    Case DatId.DfltWLib
                        UsrPref.Calc.SO.WriteToLibraryName = XmlReader.Value
                End Select
            Next i
            i = 0
            ' -----------------------------------
            ' read the rest of the preferences
            While XmlReader.Read()
                nType = XmlReader.NodeType
                If nType = XmlNodeType.Element Then
                    ' Uses the same slot mapping as for QFP, with every unlisted element reusing
                    ' the last slot. For example, a TermOFRL62 child with FabTol="0.25" stores
                    ' 0.25 in proc(2).Setting.FabricationTolerance.
                    Select Case XmlReader.Name
                        Case DatId.TermGW62
                            i = 0
                        Case DatId.TermGW63
                            i = 1
                        Case DatId.TermOFRL62
                            i = 2
                        Case DatId.TermOFRL63
                            i = 3
                    End Select
                    For ii = 0 To XmlReader.AttributeCount - 1
                        XmlReader.MoveToNextAttribute()
                        Select Case XmlReader.Name
                            Case DatId.UsrCalc
                                UsrPref.Calc.SO.proc(i).Setting.IsDefault = CType(XmlReader.Value, Boolean)
                            Case DatId.FabTol
                                UsrPref.Calc.SO.proc(i).Setting.FabricationTolerance = CType(XmlReader.Value, Double)
                            Case DatId.AsyTol
                                UsrPref.Calc.SO.proc(i).Setting.AsyTol = CType(XmlReader.Value, Double)
                            Case DatId.Crnd 'Legacy
                                UsrPref.Calc.SO.proc(i).Setting.CornerRadius = CType(XmlReader.Value, Double)
                            Case DatId.XYrnd
                                UsrPref.Calc.SO.proc(i).Setting.XYrnd = CType(XmlReader.Value, Double)
                            ' As in ReadQFP, the single value fills both solder mask axes, and the
                            ' order of Smask, SmaskX and SmaskY within the element decides the
                            ' final values.
                            Case DatId.Smask 'Legacy
                                UsrPref.Calc.SO.proc(i).Setting.SolderMaskX = CType(XmlReader.Value, Double)
                                UsrPref.Calc.SO.proc(i).Setting.SolderMaskY = CType(XmlReader.Value, Double)
                            Case DatId.SmaskX
                                UsrPref.Calc.SO.proc(i).Setting.SolderMaskX = CType(XmlReader.Value, Double)
                            Case DatId.SmaskY
                                UsrPref.Calc.SO.proc(i).Setting.SolderMaskY = CType(XmlReader.Value, Double)
                            Case DatId.PmaskCal
                                UsrPref.Calc.SO.proc(i).Setting.PasteMaskMethod = CType(XmlReader.Value, Integer)
                            Case DatId.PmaskXu
                                UsrPref.Calc.SO.proc(i).Setting.PasteMaskX = CType(XmlReader.Value, Double)
                            Case DatId.PmaskYu
                                UsrPref.Calc.SO.proc(i).Setting.PasteMaskY = CType(XmlReader.Value, Double)
                            Case DatId.Pmaskp
                                UsrPref.Calc.SO.proc(i).Setting.PasteMaskProcentage = CType(XmlReader.Value, Integer)
                            Case DatId.PadShp
                                UsrPref.Calc.SO.proc(i).Setting.PadShape = CType(XmlReader.Value, Integer)
                            Case DatId.Pin1Shp
                                UsrPref.Calc.SO.proc(i).Setting.Pin1Shape = CType(XmlReader.Value, Integer)
                            Case DatId.TrimShp
                                UsrPref.Calc.SO.proc(i).Setting.AutoTrimShape = CType(XmlReader.Value, Integer)
                            Case DatId.CrnrRad
                                UsrPref.Calc.SO.proc(i).Setting.CornerRad = CType(XmlReader.Value, Double)
                            Case DatId.LndOnAsy
                                UsrPref.Calc.SO.proc(i).Setting.LandsOnAssembly = CType(XmlReader.Value, Integer)
                            Case DatId.LocEnv
                                UsrPref.Calc.SO.proc(i).iEnv = CType(XmlReader.Value, Integer)
                            Case DatId.CYX
                                UsrPref.Calc.SO.proc(i).Env.User.Courtyard = CType(XmlReader.Value, Double)
                            Case DatId.ToeGoal
                                UsrPref.Calc.SO.proc(i).Env.User.Toe = CType(XmlReader.Value, Double)
                            Case DatId.HeelGoal
                                UsrPref.Calc.SO.proc(i).Env.User.Heel = CType(XmlReader.Value, Double)
                            Case DatId.SideGoal
                                UsrPref.Calc.SO.proc(i).Env.User.Side = CType(XmlReader.Value, Double)
                            Case DatId.ThermalTabName
                                UsrPref.Calc.SO.proc(i).Setting.ThermalTabName = CType(XmlReader.Value, Boolean)
                        End Select
                    Next ii
                ElseIf nType = XmlNodeType.EndElement Then
                    ' The closing tag checked is DatId.SOIC, the section element this reader
                    ' starts on.
                    If XmlReader.Name = DatId.SOIC Then
                        Exit While
                    End If
                End If
            End While
            bError = False
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
        Return bError
    End Function
    ' ************************************************************************************************
    '   User preference for Small Outline Flat Lead
    ' ************************************************************************************************
    '<SOFL DfltLib="IPC7351 Nominal" DfltWLib="IPC7351 Nominal">
    '    <Elm UsrCalc="True" LndOnAsy="1" PmaskCal="1" FabTol="0.20" AsyTol="0.20" Crnd="..." XYrnd="..." PmaskXu="..." PmaskYu="..." Pmaskp="..." PadShp="..." Pin1Shp="..." TrimShp="..."  CrnrRad="..." Smask="..." SmaskX="..." SmaskY="..." CYX="..."  ToeGoal="-0.40" HeelGoal="-0.05" SideGoal="-0.05"/>
    '</SOFL>
    Public Function ReadSOFL() As Boolean
        ' Unlike the two readers above, this one has no slot selection and no ThermalTabName
        ' attribute, so every child element writes into proc(0).
        Dim i As Integer, ii As Integer
        Dim bError As Boolean = True
        Try
            ' read the Libraries Input Path:
            For i = 0 To XmlReader.AttributeCount - 1
                XmlReader.MoveToNextAttribute()
                Select Case XmlReader.Name
                    Case DatId.DfltLib, DatId.DfltRLib
                        UsrPref.Calc.SOFL.ReadFromLibraryName = XmlReader.Value
                    Case DatId.DfltWLib
                        UsrPref.Calc.SOFL.WriteToLibraryName = XmlReader.Value
                End Select
            Next i
            ' -----------------------------------
            ' read the rest of the preferences
            While XmlReader.Read()
                nType = XmlReader.NodeType
                If nType = XmlNodeType.Element Then
                    ' Forcing slot 0 for each element means that when several child elements carry
                    ' the same attribute, the later one overwrites the earlier. For example, two
                    ' elements with FabTol 0.20 and then 0.15 leave 0.15.
                    i = 0
                    For ii = 0 To XmlReader.AttributeCount - 1
                        XmlReader.MoveToNextAttribute()
                        Select Case XmlReader.Name
                            Case DatId.UsrCalc
                                UsrPref.Calc.SOFL.proc(i).Setting.IsDefault = CType(XmlReader.Value, Boolean)
                            Case DatId.FabTol
                                UsrPref.Calc.SOFL.proc(i).Setting.FabricationTolerance = CType(XmlReader.Value, Double)
                            Case DatId.AsyTol
                                UsrPref.Calc.SOFL.proc(i).Setting.AsyTol = CType(XmlReader.Value, Double)
                            Case DatId.Crnd 'Legacy
                                UsrPref.Calc.SOFL.proc(i).Setting.CornerRadius = CType(XmlReader.Value, Double)
                            Case DatId.XYrnd
                                UsrPref.Calc.SOFL.proc(i).Setting.XYrnd = CType(XmlReader.Value, Double)
                            Case DatId.Smask 'Legacy
                                UsrPref.Calc.SOFL.proc(i).Setting.SolderMaskX = CType(XmlReader.Value, Double)
                                UsrPref.Calc.SOFL.proc(i).Setting.SolderMaskY = CType(XmlReader.Value, Double)
                            Case DatId.SmaskX
                                UsrPref.Calc.SOFL.proc(i).Setting.SolderMaskX = CType(XmlReader.Value, Double)
                            Case DatId.SmaskY
                                UsrPref.Calc.SOFL.proc(i).Setting.SolderMaskY = CType(XmlReader.Value, Double)
                            Case DatId.PmaskCal
                                UsrPref.Calc.SOFL.proc(i).Setting.PasteMaskMethod = CType(XmlReader.Value, Integer)
                            Case DatId.PmaskXu
                                UsrPref.Calc.SOFL.proc(i).Setting.PasteMaskX = CType(XmlReader.Value, Double)
                            Case DatId.PmaskYu
                                UsrPref.Calc.SOFL.proc(i).Setting.PasteMaskY = CType(XmlReader.Value, Double)
                            Case DatId.Pmaskp
                                UsrPref.Calc.SOFL.proc(i).Setting.PasteMaskProcentage = CType(XmlReader.Value, Integer)
                            Case DatId.PadShp
                                UsrPref.Calc.SOFL.proc(i).Setting.PadShape = CType(XmlReader.Value, Integer)
                            Case DatId.Pin1Shp
                                UsrPref.Calc.SOFL.proc(i).Setting.Pin1Shape = CType(XmlReader.Value, Integer)
                            Case DatId.TrimShp
                                UsrPref.Calc.SOFL.proc(i).Setting.AutoTrimShape = CType(XmlReader.Value, Integer)
                            Case DatId.CrnrRad
                                UsrPref.Calc.SOFL.proc(i).Setting.CornerRad = CType(XmlReader.Value, Double)
                            Case DatId.LndOnAsy
                                UsrPref.Calc.SOFL.proc(i).Setting.LandsOnAssembly = CType(XmlReader.Value, Integer)
                            Case DatId.LocEnv
                                ' iEnv and the Env.User courtyard and goal values are read here
                                ' too, so an SOFL section carries the same environment data as the
                                ' other two families.
                                UsrPref.Calc.SOFL.proc(i).iEnv = CType(XmlReader.Value, Integer)
                            Case DatId.CYX
                                UsrPref.Calc.SOFL.proc(i).Env.User.Courtyard = CType(XmlReader.Value, Double)
                            Case DatId.ToeGoal
                                UsrPref.Calc.SOFL.proc(i).Env.User.Toe = CType(XmlReader.Value, Double)
                            Case DatId.HeelGoal
                                UsrPref.Calc.SOFL.proc(i).Env.User.Heel = CType(XmlReader.Value, Double)
                            Case DatId.SideGoal
                                UsrPref.Calc.SOFL.proc(i).Env.User.Side = CType(XmlReader.Value, Double)
                        End Select
                    Next ii
                ElseIf nType = XmlNodeType.EndElement Then
                    ' Stops at the SOFL closing tag; self-closing child elements never end the
                    ' loop.
                    If XmlReader.Name = DatId.SOFL Then
                        Exit While
                    End If
                End If
            End While
            ' As in the other readers, a failure leaves the fields already assigned in place, and
            ' only the returned flag signals the incomplete read.
            bError = False
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
        Return bError
    End Function

End Module
