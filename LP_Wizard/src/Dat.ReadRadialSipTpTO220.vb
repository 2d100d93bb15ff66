' Restores saved calculator preferences for four footprint sections (radial, SIP, test point,
' TO-220) from XML into UsrPref.Calc, with one function per section. Each function expects the
' shared XmlReader to sit on its section's start element. It takes the library names from that
' element's attributes, then reads forward, applying the attributes of every nested element to
' proc(0) until the section's closing tag. The functions differ only in their target structure and
' closing tag name, and ReadTh_TO220 also reads Origin. Each returns True when an exception was
' caught and reported, and False otherwise, and leaves the last node type in the module-level
' nType.
Partial Module Dat

#Region "RDL_TAG"

    ''' <summary>
    ''' The result is an error flag, not a success flag: it starts True and is cleared only after
    ''' the loop ends, so a caller must treat True as failure.
    ''' </summary>
    Public Function ReadRadial() As Boolean
        Dim Lvl As Integer
        Dim AttCount As Integer
        ReadRadial = True
        Try
            With UsrPref.Calc.Radial
                'read library settings for radial
                For AttCount = 0 To XmlReader.AttributeCount - 1
                    ' MoveToNextAttribute from the element lands on the first attribute and then
                    ' steps along, so AttributeCount calls visit each attribute once. The reader
                    ' is left on the last attribute, and the next Read moves past it.
                    XmlReader.MoveToNextAttribute()
                    Select Case XmlReader.Name
                        ' The current name and the older name both fill the read library; if an
                        ' element carries both, whichever comes later in attribute order wins.
                        Case DatId.DfltLib, DatId.DfltRLib 'for backward compat.
                            .ReadFromLibraryName = XmlReader.Value
                        Case DatId.DfltWLib
                            .WriteToLibraryName = XmlReader.Value
                        Case Else
                    End Select
                Next
                'read single nodes data element
                Do While XmlReader.Read
                    ' nType is module-level, so after return it holds the type of the last node
                    ' read, normally the section's EndElement.
                    nType = XmlReader.NodeType
                    ' Every start element inside the section is handled alike whatever its name or
                    ' depth, so attributes spread over several child elements merge into the same
                    ' entry. A name that repeats later overwrites the earlier value, and attribute
                    ' names not listed below are ignored.
                    If nType = Xml.XmlNodeType.Element Then
                        Lvl = 0
                        For AttCount = 0 To XmlReader.AttributeCount - 1
                            XmlReader.MoveToNextAttribute()
                            Select Case XmlReader.Name
                                'Setting tag
                                Case DatId.UsrCalc : .proc(Lvl).Setting.IsDefault = CBool(XmlReader.Value)
                                ' CDbl parses with the current culture, so a decimal separator
                                ' that differs from the one used in the file can throw or yield a
                                ' different number.
                                Case DatId.Crnd : .proc(Lvl).Setting.CornerRadius = CDbl(XmlReader.Value)
                                Case DatId.XYrnd : .proc(Lvl).Setting.XYrnd = CDbl(XmlReader.Value)
                                ' One solder mask value sets both axes, so after loading X and Y
                                ' always match; for example, 0.05 gives SolderMaskX = SolderMaskY
                                ' = 0.05.
                                Case DatId.Smask : .proc(Lvl).Setting.SolderMaskX = CDbl(XmlReader.Value) : .proc(Lvl).Setting.SolderMaskY = CDbl(XmlReader.Value)
                                ' CInt rounds a tie to the even integer, so "2.5" loads as 2 and
                                ' "3.5" as 4. Non-numeric text throws and ends the read through
                                ' the Catch.
                                Case DatId.PadShp : .proc(Lvl).Setting.PadShape = CInt(XmlReader.Value)
                                Case DatId.Pin1Shp : .proc(Lvl).Setting.Pin1Shape = CInt(XmlReader.Value)
                                Case DatId.CrnrRad : .proc(Lvl).Setting.CornerRad = CDbl(XmlReader.Value)
                                Case DatId.LndOnAsy : .proc(Lvl).Setting.LandsOnAssembly = CInt(XmlReader.Value)

                                    'Process tag
                                Case DatId.LocFabLvl : .proc(Lvl).iFabLvl = CInt(XmlReader.Value)
                                ' Fabrication values always land in the User entry, whatever level
                                ' iFabLvl was just given.
                                Case DatId.AnnRng : .proc(Lvl).FabLvls(PthFabLevel.User).AnnRng = CDbl(XmlReader.Value)
                                Case DatId.HoleOvrLd : .proc(Lvl).FabLvls(PthFabLevel.User).HoleOvrLead = CDbl(XmlReader.Value)
                                Case DatId.FabAllow : .proc(Lvl).FabLvls(PthFabLevel.User).FabAllow = CDbl(XmlReader.Value)
                                Case DatId.ThIDOvrHole : .proc(Lvl).FabLvls(PthFabLevel.User).ThrmlIDOvrHole = CDbl(XmlReader.Value)
                                Case DatId.ThODOvrID : .proc(Lvl).FabLvls(PthFabLevel.User).ThrmlODOvrID = CDbl(XmlReader.Value)
                                ' ThrmlSpokePct is the only fabrication value converted with CInt,
                                ' so "45.5" is stored as 46 and "44.5" as 44.
                                Case DatId.ThSpokePct : .proc(Lvl).FabLvls(PthFabLevel.User).ThrmlSpokePct = CInt(XmlReader.Value)
                                Case DatId.CYX : .proc(Lvl).FabLvls(PthFabLevel.User).CYX = CDbl(XmlReader.Value)
                            End Select
                        Next
                    ElseIf nType = Xml.XmlNodeType.EndElement AndAlso XmlReader.Name = DatId.RDL Then
                        ' Only this section's end tag stops the loop; end tags of child elements
                        ' are passed over. If the tag never comes, Read returns False at the end
                        ' of input and the loop ends in the same way, still counted as success.
                        Exit Do
                    End If
                Loop
            End With
            ' Reached only when no reader call or conversion threw.
            ReadRadial = False
        Catch ex As Exception
            ' Values assigned before the failing attribute stay in UsrPref.Calc.Radial with no
            ' rollback, and the function returns the True set on entry.
            ReportExceptionCatched(ex)
        End Try
    End Function
#End Region

#Region "SIP_TAG"

    ''' <summary>
    ''' Same contract as ReadRadial, filling UsrPref.Calc.SIP and stopping at the DatId.SIP end tag.
    ''' </summary>
    Public Function ReadSip() As Boolean
        Dim Lvl As Integer
        Dim AttCount As Integer
        ReadSip = True
        Try
            With UsrPref.Calc.SIP
                'read library settings for sip
                For AttCount = 0 To XmlReader.AttributeCount - 1
                    XmlReader.MoveToNextAttribute()
                    Select Case XmlReader.Name
                        ' As in ReadRadial, both library attribute names set the read library, and
                        ' the later one wins.
                        Case DatId.DfltLib, DatId.DfltRLib 'for backward compat.
                            .ReadFromLibraryName = XmlReader.Value
                        Case DatId.DfltWLib
                            .WriteToLibraryName = XmlReader.Value
                        Case Else
                    End Select
                Next
                'read single nodes data element
                Do While XmlReader.Read
                    nType = XmlReader.NodeType
                    If nType = Xml.XmlNodeType.Element Then
                        ' All values go into proc(0), and the fabrication values into
                        ' FabLvls(PthFabLevel.User).
                        Lvl = 0
                        For AttCount = 0 To XmlReader.AttributeCount - 1
                            XmlReader.MoveToNextAttribute()
                            Select Case XmlReader.Name
                                'Setting tag
                                Case DatId.UsrCalc : .proc(Lvl).Setting.IsDefault = CBool(XmlReader.Value)
                                Case DatId.Crnd : .proc(Lvl).Setting.CornerRadius = CDbl(XmlReader.Value)
                                Case DatId.XYrnd : .proc(Lvl).Setting.XYrnd = CDbl(XmlReader.Value)
                                ' One value sets both solder mask axes.
                                Case DatId.Smask : .proc(Lvl).Setting.SolderMaskX = CDbl(XmlReader.Value) : .proc(Lvl).Setting.SolderMaskY = CDbl(XmlReader.Value)
                                Case DatId.PadShp : .proc(Lvl).Setting.PadShape = CInt(XmlReader.Value)
                                Case DatId.Pin1Shp : .proc(Lvl).Setting.Pin1Shape = CInt(XmlReader.Value)
                                Case DatId.CrnrRad : .proc(Lvl).Setting.CornerRad = CDbl(XmlReader.Value)
                                Case DatId.LndOnAsy : .proc(Lvl).Setting.LandsOnAssembly = CInt(XmlReader.Value)

                                    'Process tag
                                Case DatId.LocFabLvl : .proc(Lvl).iFabLvl = CInt(XmlReader.Value)
                                ' The destination entry is fixed, so the order of LocFabLvl and
                                ' these fabrication attributes on the element does not affect
                                ' where they are stored.
                                Case DatId.AnnRng : .proc(Lvl).FabLvls(PthFabLevel.User).AnnRng = CDbl(XmlReader.Value)
                                Case DatId.HoleOvrLd : .proc(Lvl).FabLvls(PthFabLevel.User).HoleOvrLead = CDbl(XmlReader.Value)
                                Case DatId.FabAllow : .proc(Lvl).FabLvls(PthFabLevel.User).FabAllow = CDbl(XmlReader.Value)
                                Case DatId.ThIDOvrHole : .proc(Lvl).FabLvls(PthFabLevel.User).ThrmlIDOvrHole = CDbl(XmlReader.Value)
                                Case DatId.ThODOvrID : .proc(Lvl).FabLvls(PthFabLevel.User).ThrmlODOvrID = CDbl(XmlReader.Value)
                                Case DatId.ThSpokePct : .proc(Lvl).FabLvls(PthFabLevel.User).ThrmlSpokePct = CInt(XmlReader.Value)
                                Case DatId.CYX : .proc(Lvl).FabLvls(PthFabLevel.User).CYX = CDbl(XmlReader.Value)

                            End Select
                        Next
                    ElseIf nType = Xml.XmlNodeType.EndElement AndAlso XmlReader.Name = DatId.SIP Then
                        ' Only the closing DatId.SIP tag ends the section; any other end tag is
                        ' skipped.
                        Exit Do
                    End If
                Loop
            End With
            ' Cleared only when reading finished without an exception.
            ReadSip = False
        Catch ex As Exception
            ' Partial results stay in UsrPref.Calc.SIP, and True is returned.
            ReportExceptionCatched(ex)
        End Try
    End Function
#End Region

#Region "TP_TAG"
    ''' <summary>
    ''' Same contract as ReadRadial, filling UsrPref.Calc.TestPt and stopping at the DatId.TP end
    ''' tag.
    ''' </summary>
    Public Function ReadTP() As Boolean
        Dim Lvl As Integer
        Dim AttCount As Integer
        ReadTP = True
        Try
            With UsrPref.Calc.TestPt
                'read library settings for test point
                For AttCount = 0 To XmlReader.AttributeCount - 1
                    XmlReader.MoveToNextAttribute()
                    Select Case XmlReader.Name
                        Case DatId.DfltLib, DatId.DfltRLib 'for backward compat.
                            .ReadFromLibraryName = XmlReader.Value
                        Case DatId.DfltWLib
                            .WriteToLibraryName = XmlReader.Value
                        Case Else
                    End Select
                Next
                'read single nodes data element
                Do While XmlReader.Read
                    nType = XmlReader.NodeType
                    If nType = Xml.XmlNodeType.Element Then
                        ' All values go into proc(0), and the fabrication values into
                        ' FabLvls(PthFabLevel.User).
                        Lvl = 0
                        ' Attributes of every element read here go to proc(0), as in the other
                        ' sections.
                        For AttCount = 0 To XmlReader.AttributeCount - 1
                            XmlReader.MoveToNextAttribute()
                            Select Case XmlReader.Name
                                'Setting tag
                                Case DatId.UsrCalc : .proc(Lvl).Setting.IsDefault = CBool(XmlReader.Value)
                                Case DatId.Crnd : .proc(Lvl).Setting.CornerRadius = CDbl(XmlReader.Value)
                                Case DatId.XYrnd : .proc(Lvl).Setting.XYrnd = CDbl(XmlReader.Value)
                                ' One value sets both solder mask axes.
                                Case DatId.Smask : .proc(Lvl).Setting.SolderMaskX = CDbl(XmlReader.Value) : .proc(Lvl).Setting.SolderMaskY = CDbl(XmlReader.Value)
                                Case DatId.PadShp : .proc(Lvl).Setting.PadShape = CInt(XmlReader.Value)
                                Case DatId.Pin1Shp : .proc(Lvl).Setting.Pin1Shape = CInt(XmlReader.Value)
                                Case DatId.CrnrRad : .proc(Lvl).Setting.CornerRad = CDbl(XmlReader.Value)
                                Case DatId.LndOnAsy : .proc(Lvl).Setting.LandsOnAssembly = CInt(XmlReader.Value)

                                    'Process tag
                                Case DatId.LocFabLvl : .proc(Lvl).iFabLvl = CInt(XmlReader.Value)
                                Case DatId.AnnRng : .proc(Lvl).FabLvls(PthFabLevel.User).AnnRng = CDbl(XmlReader.Value)
                                Case DatId.HoleOvrLd : .proc(Lvl).FabLvls(PthFabLevel.User).HoleOvrLead = CDbl(XmlReader.Value)
                                Case DatId.FabAllow : .proc(Lvl).FabLvls(PthFabLevel.User).FabAllow = CDbl(XmlReader.Value)
                                Case DatId.ThIDOvrHole : .proc(Lvl).FabLvls(PthFabLevel.User).ThrmlIDOvrHole = CDbl(XmlReader.Value)
                                Case DatId.ThODOvrID : .proc(Lvl).FabLvls(PthFabLevel.User).ThrmlODOvrID = CDbl(XmlReader.Value)
                                ' CInt rounds this percentage, so ties go to the even integer.
                                Case DatId.ThSpokePct : .proc(Lvl).FabLvls(PthFabLevel.User).ThrmlSpokePct = CInt(XmlReader.Value)
                                Case DatId.CYX : .proc(Lvl).FabLvls(PthFabLevel.User).CYX = CDbl(XmlReader.Value)

                            End Select
                        Next
                    ElseIf nType = Xml.XmlNodeType.EndElement AndAlso XmlReader.Name = DatId.TP Then
                        ' The DatId.TP end tag closes the section.
                        Exit Do
                    End If
                Loop
            End With
            ' Cleared only when reading finished without an exception.
            ReadTP = False
        Catch ex As Exception
            ' Values assigned before the error stay in UsrPref.Calc.TestPt, and True is returned.
            ReportExceptionCatched(ex)
        End Try
    End Function

#End Region

#Region "TH_TO220_TAG"
    ''' <summary>
    ''' Same contract as ReadRadial, filling UsrPref.Calc.Th_TO220 and stopping at the
    ''' DatId.Th_TO220 end tag. Unlike the other three sections, it also accepts Origin.
    ''' </summary>
    Public Function ReadTh_TO220() As Boolean
        Dim Lvl As Integer
        Dim AttCount As Integer
        ReadTh_TO220 = True
        Try
            With UsrPref.Calc.Th_TO220
                'read library settings for th_to220
                For AttCount = 0 To XmlReader.AttributeCount - 1
                    XmlReader.MoveToNextAttribute()
                    Select Case XmlReader.Name
                        Case DatId.DfltLib, DatId.DfltRLib 'for backward compat.
                            .ReadFromLibraryName = XmlReader.Value
                        Case DatId.DfltWLib
                            .WriteToLibraryName = XmlReader.Value
                        Case Else
                    End Select
                Next
                'read single nodes data element
                Do While XmlReader.Read
                    nType = XmlReader.NodeType
                    If nType = Xml.XmlNodeType.Element Then
                        ' All values go into proc(0), and the fabrication values into
                        ' FabLvls(PthFabLevel.User).
                        Lvl = 0
                        For AttCount = 0 To XmlReader.AttributeCount - 1
                            XmlReader.MoveToNextAttribute()
                            Select Case XmlReader.Name
                                'Setting tag
                                Case DatId.UsrCalc : .proc(Lvl).Setting.IsDefault = CBool(XmlReader.Value)
                                Case DatId.Crnd : .proc(Lvl).Setting.CornerRadius = CDbl(XmlReader.Value)
                                Case DatId.XYrnd : .proc(Lvl).Setting.XYrnd = CDbl(XmlReader.Value)
                                Case DatId.Smask : .proc(Lvl).Setting.SolderMaskX = CDbl(XmlReader.Value) : .proc(Lvl).Setting.SolderMaskY = CDbl(XmlReader.Value)
                                ' Origin is read only in this function, so an Origin attribute in
                                ' the radial, SIP or test point sections is ignored. CInt rounds a
                                ' fractional value, with ties going to the even integer.
                                Case DatId.Origin : .proc(Lvl).Setting.Origin = CInt(XmlReader.Value)
                                Case DatId.PadShp : .proc(Lvl).Setting.PadShape = CInt(XmlReader.Value)
                                Case DatId.Pin1Shp : .proc(Lvl).Setting.Pin1Shape = CInt(XmlReader.Value)
                                Case DatId.CrnrRad : .proc(Lvl).Setting.CornerRad = CDbl(XmlReader.Value)
                                Case DatId.LndOnAsy : .proc(Lvl).Setting.LandsOnAssembly = CInt(XmlReader.Value)

                                    'Process tag
                                Case DatId.LocFabLvl : .proc(Lvl).iFabLvl = CInt(XmlReader.Value)
                                Case DatId.AnnRng : .proc(Lvl).FabLvls(PthFabLevel.User).AnnRng = CDbl(XmlReader.Value)
                                Case DatId.HoleOvrLd : .proc(Lvl).FabLvls(PthFabLevel.User).HoleOvrLead = CDbl(XmlReader.Value)
                                Case DatId.FabAllow : .proc(Lvl).FabLvls(PthFabLevel.User).FabAllow = CDbl(XmlReader.Value)
                                Case DatId.ThIDOvrHole : .proc(Lvl).FabLvls(PthFabLevel.User).ThrmlIDOvrHole = CDbl(XmlReader.Value)
                                Case DatId.ThODOvrID : .proc(Lvl).FabLvls(PthFabLevel.User).ThrmlODOvrID = CDbl(XmlReader.Value)
                                ' As in the other sections, this percentage goes through CInt, so
                                ' "45.5" is stored as 46.
                                Case DatId.ThSpokePct : .proc(Lvl).FabLvls(PthFabLevel.User).ThrmlSpokePct = CInt(XmlReader.Value)
                                Case DatId.CYX : .proc(Lvl).FabLvls(PthFabLevel.User).CYX = CDbl(XmlReader.Value)

                            End Select
                        Next
                    ElseIf nType = Xml.XmlNodeType.EndElement AndAlso XmlReader.Name = DatId.Th_TO220 Then
                        ' The DatId.Th_TO220 end tag closes the section; end tags of child
                        ' elements do not.
                        Exit Do
                    End If
                Loop
            End With
            ' Cleared only when reading finished without an exception.
            ReadTh_TO220 = False
        Catch ex As Exception
            ' Values assigned before the error stay in UsrPref.Calc.Th_TO220, and True is
            ' returned.
            ReportExceptionCatched(ex)
        End Try
    End Function
#End Region

End Module
