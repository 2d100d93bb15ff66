' Loads the SOT, axial, DIP and DIPS calculation preferences from the module's shared XmlReader
' into UsrPref.Calc, one section per function. Each function expects the reader to be on the
' section's start element. It first copies that element's library-name attributes, then reads
' forward, mapping the attributes of each child element onto the section's proc entries, and stops
' at the end tag that carries the section's own name. The reader and nType are module state shared
' with the caller, so after a call the reader sits on that end tag, or at the end of input, for
' the caller to continue. Each function returns False when reading finished without an exception
' and True after an exception was reported.
Imports System.Xml

Partial Module Dat


#Region "SOT"
    ''' <summary>
    ''' Each terminal child element picks which of four proc entries it fills. Values assigned
    ''' before an exception stay in UsrPref even though the function then returns True.
    ''' </summary>
    Public Function ReadSOT() As Boolean
        Dim Atr, I As Integer
        ' Starts True so that only reaching the end of the Try sets it to False; an exception
        ' skips that assignment.
        Dim Ret As Boolean = True
        Try
            ' Loop through each attribute in the element
            For I = 0 To XmlReader.AttributeCount - 1
                ' Move to the next attribute
                XmlReader.MoveToNextAttribute()
                Select Case XmlReader.Name
                    ' DfltLib and DfltRLib both feed ReadFromLibraryName, so when both are present
                    ' the one that appears later in the element wins.
                    Case DatId.DfltLib, DatId.DfltRLib
                        UsrPref.Calc.SOT.ReadFromLibraryName = XmlReader.Value
                    Case DatId.DfltWLib
                        UsrPref.Calc.SOT.WriteToLibraryName = XmlReader.Value
                End Select
            Next

            ' Read moves from the last visited attribute to the node after the section start tag,
            ' so the section element's own attributes are not handled again here.
            Do While XmlReader.Read()
                ' Kept in the module-level nType rather than a local, so the last node type read
                ' is still visible to other code in Dat after return.
                nType = XmlReader.NodeType
                Select Case nType
                    Case XmlNodeType.Element
                        Select Case XmlReader.Name
                            ' The four terminal element names map to proc entries 0 to 3; for
                            ' example a TermOFRL62 child writes its attributes to proc(2).
                            Case DatId.TermGW62
                                I = 0
                            Case DatId.TermGW63
                                I = 1
                            Case DatId.TermOFRL62
                                I = 2
                            Case DatId.TermOFRL63
                                I = 3
                        End Select
                        ' Attributes are applied in document order, so a later attribute overrides
                        ' an earlier one that targets the same field.
                        For Atr = 0 To XmlReader.AttributeCount - 1
                            XmlReader.MoveToNextAttribute()
                            Select Case XmlReader.Name
                                Case DatId.UsrCalc
                                    ' CBool accepts True/False or numeric text; anything else
                                    ' throws, which ends the whole section read through the Catch.
                                    UsrPref.Calc.SOT.proc(I).Setting.IsDefault = CBool(XmlReader.Value)
                                Case DatId.FabTol
                                    UsrPref.Calc.SOT.proc(I).Setting.FabricationTolerance = CDbl(XmlReader.Value)
                                Case DatId.AsyTol
                                    UsrPref.Calc.SOT.proc(I).Setting.AsyTol = CDbl(XmlReader.Value)
                                Case DatId.Crnd
                                    UsrPref.Calc.SOT.proc(I).Setting.CornerRadius = CDbl(XmlReader.Value)
                                Case DatId.XYrnd
                                    UsrPref.Calc.SOT.proc(I).Setting.XYrnd = CDbl(XmlReader.Value)
                                ' Smask sets both axes to one value, and SmaskX or SmaskY can then
                                ' change one axis. Smask="0.05" followed by SmaskY="0.1" gives X
                                ' 0.05 and Y 0.1, but if SmaskY comes first, Smask overwrites it
                                ' with 0.05.
                                Case DatId.Smask
                                    UsrPref.Calc.SOT.proc(I).Setting.SolderMaskX = CDbl(XmlReader.Value)
                                    UsrPref.Calc.SOT.proc(I).Setting.SolderMaskY = CDbl(XmlReader.Value)
                                Case DatId.SmaskX
                                    UsrPref.Calc.SOT.proc(I).Setting.SolderMaskX = CDbl(XmlReader.Value)
                                Case DatId.SmaskY
                                    UsrPref.Calc.SOT.proc(I).Setting.SolderMaskY = CDbl(XmlReader.Value)
                                Case DatId.PmaskCal
                                    UsrPref.Calc.SOT.proc(I).Setting.PasteMaskMethod = CInt(XmlReader.Value)
                                Case DatId.PmaskXu
                                    UsrPref.Calc.SOT.proc(I).Setting.PasteMaskX = CDbl(XmlReader.Value)
                                Case DatId.PmaskYu
                                    UsrPref.Calc.SOT.proc(I).Setting.PasteMaskY = CDbl(XmlReader.Value)
                                Case DatId.Pmaskp
                                    ' CInt rounds fractional text to the nearest integer, taking
                                    ' the even one at .5, so "2.5" gives 2 and "3.5" gives 4.
                                    UsrPref.Calc.SOT.proc(I).Setting.PasteMaskProcentage = CInt(XmlReader.Value)
                                Case DatId.PadShp
                                    UsrPref.Calc.SOT.proc(I).Setting.PadShape = CInt(XmlReader.Value)
                                Case DatId.Pin1Shp
                                    UsrPref.Calc.SOT.proc(I).Setting.Pin1Shape = CInt(XmlReader.Value)
                                Case DatId.TrimShp
                                    UsrPref.Calc.SOT.proc(I).Setting.AutoTrimShape = CInt(XmlReader.Value)
                                Case DatId.CrnrRad
                                    UsrPref.Calc.SOT.proc(I).Setting.CornerRad = CDbl(XmlReader.Value)
                                Case DatId.LndOnAsy
                                    UsrPref.Calc.SOT.proc(I).Setting.LandsOnAssembly = CInt(XmlReader.Value)
                                    'calculations : local calculation envelopes
                                Case DatId.LocEnv
                                    ' iEnv is stored only as an integer selector; the courtyard,
                                    ' toe, heel and side goals below always go to the Env.User
                                    ' slot, whatever its value.
                                    UsrPref.Calc.SOT.proc(I).iEnv = CInt(XmlReader.Value)
                                Case DatId.CYX
                                    UsrPref.Calc.SOT.proc(I).Env.User.Courtyard = CDbl(XmlReader.Value)
                                Case DatId.ToeGoal
                                    UsrPref.Calc.SOT.proc(I).Env.User.Toe = CDbl(XmlReader.Value)
                                Case DatId.HeelGoal
                                    UsrPref.Calc.SOT.proc(I).Env.User.Heel = CDbl(XmlReader.Value)
                                Case DatId.SideGoal
                                    UsrPref.Calc.SOT.proc(I).Env.User.Side = CDbl(XmlReader.Value)
                            End Select
                        Next
                    Case XmlNodeType.EndElement
                        ' Only the section's own end tag stops the loop. Child end tags have other
                        ' names and fall through, and text, whitespace and comments are ignored.
                        If XmlReader.Name = DatId.SOT Then
                            Exit Do
                        End If
                End Select
            Loop
            ' Also reached when Read returns False at end of input before the end tag, which still
            ' counts as success.
            Ret = False
        Catch ex As Exception
            ' The exception is reported rather than rethrown, so the caller learns of it only
            ' through the True result.
            ReportExceptionCatched(ex)
        End Try
        Return Ret
    End Function
#End Region

#Region "Axial Parameters"
    ''' <summary>
    ''' Uses the same reading pattern and return convention as ReadSOT. The axial section has a
    ''' single proc entry, and its fabrication values go to a fabrication-level table instead of a
    ''' calculation envelope.
    ''' </summary>
    Public Function ReadAxial() As Boolean
        Dim Atr, I As Integer
        Dim Ret As Boolean = True
        Try
            'default ouput, input and return library names
            For Atr = 0 To XmlReader.AttributeCount - 1
                ' Move to the next attribute
                XmlReader.MoveToNextAttribute()
                Select Case XmlReader.Name
                    Case DatId.DfltLib, DatId.DfltRLib
                        UsrPref.Calc.Axial.ReadFromLibraryName = XmlReader.Value
                    Case DatId.DfltWLib
                        UsrPref.Calc.Axial.WriteToLibraryName = XmlReader.Value
                End Select
            Next

            Do While XmlReader.Read()
                nType = XmlReader.NodeType
                Select Case nType
                    Case XmlNodeType.Element
                        ' Every child element writes proc(0), so when two children carry the same
                        ' attribute, the later child's value is kept.
                        I = 0
                        For Atr = 0 To XmlReader.AttributeCount - 1
                            XmlReader.MoveToNextAttribute()
                            Select Case XmlReader.Name
                                Case DatId.UsrCalc
                                    UsrPref.Calc.Axial.proc(I).Setting.IsDefault = CBool(XmlReader.Value)
                                Case DatId.Crnd
                                    UsrPref.Calc.Axial.proc(I).Setting.CornerRadius = CDbl(XmlReader.Value)
                                Case DatId.XYrnd
                                    UsrPref.Calc.Axial.proc(I).Setting.XYrnd = CDbl(XmlReader.Value)
                                ' There are no SmaskX or SmaskY cases in this section, so both
                                ' solder mask axes always receive the same value.
                                Case DatId.Smask
                                    UsrPref.Calc.Axial.proc(I).Setting.SolderMaskX = CDbl(XmlReader.Value)
                                    UsrPref.Calc.Axial.proc(I).Setting.SolderMaskY = CDbl(XmlReader.Value)
                                Case DatId.PadShp
                                    UsrPref.Calc.Axial.proc(I).Setting.PadShape = CInt(XmlReader.Value)
                                Case DatId.Pin1Shp
                                    UsrPref.Calc.Axial.proc(I).Setting.Pin1Shape = CInt(XmlReader.Value)
                                Case DatId.CrnrRad
                                    UsrPref.Calc.Axial.proc(I).Setting.CornerRad = CDbl(XmlReader.Value)
                                Case DatId.LndOnAsy
                                    UsrPref.Calc.Axial.proc(I).Setting.LandsOnAssembly = CInt(XmlReader.Value)
                                Case DatId.LocFabLvl
                                    ' Stored as a selector only; none of the assignments in this
                                    ' function read it.
                                    UsrPref.Calc.Axial.proc(I).iFabLvl = CInt(XmlReader.Value)
                                Case DatId.AnnRng
                                    ' Fabrication values always go to the User level, whatever
                                    ' level LocFabLvl stores above.
                                    UsrPref.Calc.Axial.proc(I).FabLvls(PthFabLevel.User).AnnRng = CDbl(XmlReader.Value)
                                Case DatId.HoleOvrLd
                                    UsrPref.Calc.Axial.proc(I).FabLvls(PthFabLevel.User).HoleOvrLead = CDbl(XmlReader.Value)
                                Case DatId.FabAllow
                                    UsrPref.Calc.Axial.proc(I).FabLvls(PthFabLevel.User).FabAllow = CDbl(XmlReader.Value)
                                Case DatId.ThIDOvrHole
                                    UsrPref.Calc.Axial.proc(I).FabLvls(PthFabLevel.User).ThrmlIDOvrHole = CDbl(XmlReader.Value)
                                Case DatId.ThODOvrID
                                    UsrPref.Calc.Axial.proc(I).FabLvls(PthFabLevel.User).ThrmlODOvrID = CDbl(XmlReader.Value)
                                Case DatId.ThSpokePct
                                    ' ThSpokePct goes through CInt, so a fractional percentage is
                                    ' rounded, for example "37.5" becomes 38.
                                    UsrPref.Calc.Axial.proc(I).FabLvls(PthFabLevel.User).ThrmlSpokePct = CInt(XmlReader.Value)
                                Case DatId.CYX
                                    ' Here CYX is a field of the fabrication level, whereas in
                                    ' ReadSOT the same attribute fills the envelope's Courtyard.
                                    UsrPref.Calc.Axial.proc(I).FabLvls(PthFabLevel.User).CYX = CDbl(XmlReader.Value)
                            End Select
                        Next
                    Case XmlNodeType.EndElement
                        ' The axial section closes on the AXL end tag, which is the name the
                        ' caller's start element must carry for the loop to stop there.
                        If XmlReader.Name = DatId.AXL Then
                            Exit Do
                        End If
                End Select
            Loop
            ' Also reached if input ends before the AXL end tag.
            Ret = False
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
        ' False means no exception occurred; True means ReportExceptionCatched was already called.
        Return Ret
    End Function
#End Region

#Region "DIP Parameters"
    ''' <summary>
    ''' Same contract as ReadSOT for the DIP section. All children write proc(0) and fabrication
    ''' values go to the User level.
    ''' </summary>
    Public Function ReadDip() As Boolean
        Dim Atr, I As Integer
        Dim Ret As Boolean = True
        Try
            'default ouput, input and return library names
            For Atr = 0 To XmlReader.AttributeCount - 1
                ' Move to the next attribute
                XmlReader.MoveToNextAttribute()
                Select Case XmlReader.Name
                    Case DatId.DfltLib, DatId.DfltRLib
                        UsrPref.Calc.DIP.ReadFromLibraryName = XmlReader.Value
                    Case DatId.DfltWLib
                        UsrPref.Calc.DIP.WriteToLibraryName = XmlReader.Value
                End Select
            Next

            Do While XmlReader.Read()
                nType = XmlReader.NodeType
                Select Case nType
                    Case XmlNodeType.Element
                        ' Reset for each element although it never changes, so all children share
                        ' proc(0).
                        I = 0
                        For Atr = 0 To XmlReader.AttributeCount - 1
                            XmlReader.MoveToNextAttribute()
                            Select Case XmlReader.Name
                                Case DatId.UsrCalc
                                    UsrPref.Calc.DIP.proc(I).Setting.IsDefault = CBool(XmlReader.Value)
                                Case DatId.Crnd
                                    UsrPref.Calc.DIP.proc(I).Setting.CornerRadius = CDbl(XmlReader.Value)
                                Case DatId.XYrnd
                                    UsrPref.Calc.DIP.proc(I).Setting.XYrnd = CDbl(XmlReader.Value)
                                ' One Smask value sets both axes; no per-axis override exists in
                                ' this section.
                                Case DatId.Smask
                                    UsrPref.Calc.DIP.proc(I).Setting.SolderMaskX = CDbl(XmlReader.Value)
                                    UsrPref.Calc.DIP.proc(I).Setting.SolderMaskY = CDbl(XmlReader.Value)
                                Case DatId.PadShp
                                    UsrPref.Calc.DIP.proc(I).Setting.PadShape = CInt(XmlReader.Value)
                                Case DatId.Pin1Shp
                                    UsrPref.Calc.DIP.proc(I).Setting.Pin1Shape = CInt(XmlReader.Value)
                                Case DatId.CrnrRad
                                    UsrPref.Calc.DIP.proc(I).Setting.CornerRad = CDbl(XmlReader.Value)
                                Case DatId.LndOnAsy
                                    UsrPref.Calc.DIP.proc(I).Setting.LandsOnAssembly = CInt(XmlReader.Value)
                                Case DatId.LocFabLvl
                                    ' Only stored; the fabrication assignments below name
                                    ' PthFabLevel.User directly.
                                    UsrPref.Calc.DIP.proc(I).iFabLvl = CInt(XmlReader.Value)
                                Case DatId.AnnRng
                                    UsrPref.Calc.DIP.proc(I).FabLvls(PthFabLevel.User).AnnRng = CDbl(XmlReader.Value)
                                Case DatId.HoleOvrLd
                                    UsrPref.Calc.DIP.proc(I).FabLvls(PthFabLevel.User).HoleOvrLead = CDbl(XmlReader.Value)
                                Case DatId.FabAllow
                                    UsrPref.Calc.DIP.proc(I).FabLvls(PthFabLevel.User).FabAllow = CDbl(XmlReader.Value)
                                Case DatId.ThIDOvrHole
                                    UsrPref.Calc.DIP.proc(I).FabLvls(PthFabLevel.User).ThrmlIDOvrHole = CDbl(XmlReader.Value)
                                Case DatId.ThODOvrID
                                    UsrPref.Calc.DIP.proc(I).FabLvls(PthFabLevel.User).ThrmlODOvrID = CDbl(XmlReader.Value)
                                Case DatId.ThSpokePct
                                    ' Non-numeric text here throws in CInt and aborts the rest of
                                    ' the DIP section.
                                    UsrPref.Calc.DIP.proc(I).FabLvls(PthFabLevel.User).ThrmlSpokePct = CInt(XmlReader.Value)
                                Case DatId.CYX
                                    UsrPref.Calc.DIP.proc(I).FabLvls(PthFabLevel.User).CYX = CDbl(XmlReader.Value)
                            End Select
                        Next
                    Case XmlNodeType.EndElement
                        ' Stops at the DIP end tag; any DIPS content is left to ReadDIPS.
                        If XmlReader.Name = DatId.DIP Then
                            Exit Do
                        End If
                End Select
            Loop
            ' Also reached if input ends before the DIP end tag.
            Ret = False
        Catch ex As Exception
            ' Fields already assigned from earlier attributes keep their new values after the
            ' exception is reported.
            ReportExceptionCatched(ex)
        End Try
        Return Ret
    End Function
#End Region

#Region "DIPS Parameters"
    ''' <summary>
    ''' Mirrors ReadDip attribute for attribute, but writes to UsrPref.Calc.DIPS and stops at the
    ''' DIPS end tag.
    ''' </summary>
    Public Function ReadDIPS() As Boolean
        Dim Atr, I As Integer
        Dim Ret As Boolean = True
        Try
            'default ouput, input and return library names
            For Atr = 0 To XmlReader.AttributeCount - 1
                ' Move to the next attribute
                XmlReader.MoveToNextAttribute()
                Select Case XmlReader.Name
                    Case DatId.DfltLib, DatId.DfltRLib
                        UsrPref.Calc.DIPS.ReadFromLibraryName = XmlReader.Value
                    Case DatId.DfltWLib
                        UsrPref.Calc.DIPS.WriteToLibraryName = XmlReader.Value
                End Select
            Next

            Do While XmlReader.Read()
                nType = XmlReader.NodeType
                Select Case nType
                    Case XmlNodeType.Element
                        ' Every child writes proc(0), so repeated attributes across children leave
                        ' the last value read.
                        I = 0
                        For Atr = 0 To XmlReader.AttributeCount - 1
                            XmlReader.MoveToNextAttribute()
                            Select Case XmlReader.Name
                                Case DatId.UsrCalc
                                    UsrPref.Calc.DIPS.proc(I).Setting.IsDefault = CBool(XmlReader.Value)
                                Case DatId.Crnd
                                    UsrPref.Calc.DIPS.proc(I).Setting.CornerRadius = CDbl(XmlReader.Value)
                                Case DatId.XYrnd
                                    UsrPref.Calc.DIPS.proc(I).Setting.XYrnd = CDbl(XmlReader.Value)
                                ' Both axes take the same value, because no separate X or Y
                                ' attribute is recognised here.
                                Case DatId.Smask
                                    UsrPref.Calc.DIPS.proc(I).Setting.SolderMaskX = CDbl(XmlReader.Value)
                                    UsrPref.Calc.DIPS.proc(I).Setting.SolderMaskY = CDbl(XmlReader.Value)
                                Case DatId.PadShp
                                    UsrPref.Calc.DIPS.proc(I).Setting.PadShape = CInt(XmlReader.Value)
                                Case DatId.Pin1Shp
                                    UsrPref.Calc.DIPS.proc(I).Setting.Pin1Shape = CInt(XmlReader.Value)
                                Case DatId.CrnrRad
                                    UsrPref.Calc.DIPS.proc(I).Setting.CornerRad = CDbl(XmlReader.Value)
                                Case DatId.LndOnAsy
                                    UsrPref.Calc.DIPS.proc(I).Setting.LandsOnAssembly = CInt(XmlReader.Value)
                                Case DatId.LocFabLvl
                                    ' Stored as a selector only; the fabrication values below
                                    ' always target the User level.
                                    UsrPref.Calc.DIPS.proc(I).iFabLvl = CInt(XmlReader.Value)
                                Case DatId.AnnRng
                                    UsrPref.Calc.DIPS.proc(I).FabLvls(PthFabLevel.User).AnnRng = CDbl(XmlReader.Value)
                                Case DatId.HoleOvrLd
                                    UsrPref.Calc.DIPS.proc(I).FabLvls(PthFabLevel.User).HoleOvrLead = CDbl(XmlReader.Value)
                                Case DatId.FabAllow
                                    UsrPref.Calc.DIPS.proc(I).FabLvls(PthFabLevel.User).FabAllow = CDbl(XmlReader.Value)
                                Case DatId.ThIDOvrHole
                                    UsrPref.Calc.DIPS.proc(I).FabLvls(PthFabLevel.User).ThrmlIDOvrHole = CDbl(XmlReader.Value)
                                Case DatId.ThODOvrID
                                    UsrPref.Calc.DIPS.proc(I).FabLvls(PthFabLevel.User).ThrmlODOvrID = CDbl(XmlReader.Value)
                                Case DatId.ThSpokePct
                                    UsrPref.Calc.DIPS.proc(I).FabLvls(PthFabLevel.User).ThrmlSpokePct = CInt(XmlReader.Value)
                                Case DatId.CYX
                                    ' A CYX value that CDbl cannot parse throws and skips the rest
                                    ' of the section.
                                    UsrPref.Calc.DIPS.proc(I).FabLvls(PthFabLevel.User).CYX = CDbl(XmlReader.Value)
                            End Select
                        Next
                    Case XmlNodeType.EndElement
                        ' Because only this end tag ends the loop, nested elements with other
                        ' names are all read as part of the DIPS section.
                        If XmlReader.Name = DatId.DIPS Then
                            Exit Do
                        End If
                End Select
            Loop
            ' Also reached if input ends before the DIPS end tag.
            Ret = False
        Catch ex As Exception
            ' Reported and swallowed; the caller sees only the True result.
            ReportExceptionCatched(ex)
        End Try
        ' Returns False after a normal finish and True after an exception.
        Return Ret
    End Function
#End Region

End Module
