Partial Module Dat


    'Read the users defined properties
    'return true if failed
    Public Function ReadConn() As Boolean
        ' A first counts the section's own attributes and is then reused as the proc index. B
        ' counts the attributes of each child element.
        Dim A As Integer, B As Integer
        Dim Att As String
        ' Starts True so that an exception, which skips the later assignment, leaves the function
        ' reporting failure.
        Dim Failed As Boolean = True

        Try
            'get the attributes 
            For A = 0 To XmlReader.AttributeCount - 1
                ' The shared reader must already sit on this section's start element when the
                ' function is called. When the element has no attributes the loop runs zero times.
                ' Otherwise the reader is left on the last attribute, and the next Read moves on
                ' to the node after the element.
                XmlReader.MoveToNextAttribute()
                Att = XmlReader.Name
                ' Both default-library attribute names fill the read library, so if both are
                ' present the later one wins. Attributes not listed here are ignored.
                If Att = DatId.DfltLib OrElse Att = DatId.DfltRLib Then
                    UsrPref.Calc.PTHConnector.ReadFromLibraryName = XmlReader.Value
                ElseIf Att = DatId.DfltWLib Then
                    UsrPref.Calc.PTHConnector.WriteToLibraryName = XmlReader.Value
                End If
            Next A

            ' Each Read advances the module-level reader. Whatever position the loop stops at is
            ' where the caller's own parsing carries on.
            Do While XmlReader.Read()
                ' nType is not declared in this function, so it is shared module state and still
                ' holds the last node type after the function returns.
                nType = XmlReader.NodeType
                If nType = Xml.XmlNodeType.Element Then
                    'Read the name and the value
                    A = 0
                    ' A was reset to 0 just above, so every child element writes into proc(0). If
                    ' two elements carry the same attribute, the one read last wins.
                    For B = 0 To XmlReader.AttributeCount - 1
                        XmlReader.MoveToNextAttribute()
                        Att = XmlReader.Name
                        ' Attribute names must match a DatId constant exactly. A name that matches
                        ' no case is skipped without error.
                        Select Case Att
                            ' CBool accepts text such as "True" or "False". Other text throws and
                            ' ends the read in the Catch block.
                            Case DatId.UsrCalc : UsrPref.Calc.PTHConnector.proc(A).Setting.IsDefault = CBool(XmlReader.Value)
                            ' CDbl converts the string using the current culture. A file written
                            ' under a culture with a different decimal separator may throw or give
                            ' other numbers.
                            Case DatId.Crnd : UsrPref.Calc.PTHConnector.proc(A).Setting.CornerRadius = CDbl(XmlReader.Value)
                            Case DatId.XYrnd : UsrPref.Calc.PTHConnector.proc(A).Setting.XYrnd = CDbl(XmlReader.Value)
                            ' One mask value sets both the X and Y solder-mask clearance.
                            Case DatId.Smask : UsrPref.Calc.PTHConnector.proc(A).Setting.SolderMaskX = CDbl(XmlReader.Value) : UsrPref.Calc.PTHConnector.proc(A).Setting.SolderMaskY = CDbl(XmlReader.Value)
                            ' CInt rounds a fractional string to the nearest integer and sends
                            ' ties to the even one, so "2.5" stores 2 and "3.5" stores 4.
                            Case DatId.Origin : UsrPref.Calc.PTHConnector.proc(A).Setting.Origin = CInt(XmlReader.Value)
                            Case DatId.PadShp : UsrPref.Calc.PTHConnector.proc(A).Setting.PadShape = CInt(XmlReader.Value)
                            Case DatId.Pin1Shp : UsrPref.Calc.PTHConnector.proc(A).Setting.Pin1Shape = CInt(XmlReader.Value)
                            ' CornerRad, taken from the CrnrRad attribute, is a separate field
                            ' from the CornerRadius set by Crnd. Each is filled only by its own
                            ' attribute.
                            Case DatId.CrnrRad : UsrPref.Calc.PTHConnector.proc(A).Setting.CornerRad = CDbl(XmlReader.Value)
                            Case DatId.LndOnAsy : UsrPref.Calc.PTHConnector.proc(A).Setting.LandsOnAssembly = CInt(XmlReader.Value)
                            '----------------------------------
                            'Fab Levels
                            Case DatId.LocFabLvl : UsrPref.Calc.PTHConnector.proc(A).iFabLvl = CInt(XmlReader.Value)
                            ' Fab-level values always go to FabLvls(3), whatever iFabLvl was just
                            ' read.
                            Case DatId.AnnRng : UsrPref.Calc.PTHConnector.proc(A).FabLvls(3).AnnRng = CDbl(XmlReader.Value)
                            Case DatId.HoleOvrLd : UsrPref.Calc.PTHConnector.proc(A).FabLvls(3).HoleOvrLead = CDbl(XmlReader.Value)
                            Case DatId.FabAllow : UsrPref.Calc.PTHConnector.proc(A).FabLvls(3).FabAllow = CDbl(XmlReader.Value)
                            Case DatId.ThIDOvrHole : UsrPref.Calc.PTHConnector.proc(A).FabLvls(3).ThrmlIDOvrHole = CDbl(XmlReader.Value)
                            Case DatId.ThODOvrID : UsrPref.Calc.PTHConnector.proc(A).FabLvls(3).ThrmlODOvrID = CDbl(XmlReader.Value)
                            ' The spoke percentage goes through CInt, so decimals are rounded
                            ' away: "33.3" is stored as 33.
                            Case DatId.ThSpokePct : UsrPref.Calc.PTHConnector.proc(A).FabLvls(3).ThrmlSpokePct = CInt(XmlReader.Value)
                            Case DatId.CYX : UsrPref.Calc.PTHConnector.proc(A).FabLvls(3).CYX = CDbl(XmlReader.Value)
                        End Select
                    Next B
                ElseIf nType = Xml.XmlNodeType.EndElement Then
                    ' Only this section's own end tag stops the loop, so end tags of child
                    ' elements are passed over. After returning, the shared reader sits on that
                    ' end tag, ready for the caller to continue. A self-closing section element
                    ' has no EndElement node, so reading would carry on into the following
                    ' content.
                    If XmlReader.Name() = DatId.PTHConnector Then Exit Do
                End If
            Loop

            ' This is reached only when the loop ends without an exception. That happens either at
            ' this section's end tag or when Read returns False at the end of the document, so a
            ' missing end tag still reports success.
            Failed = False

        Catch ex As Exception
            ' A bad value makes CBool, CDbl or CInt throw, which stops the read here. Values
            ' already assigned stay in UsrPref, so the preferences can be partly updated even when
            ' True is returned.
            ReportExceptionCatched(ex)
        End Try
        ' True means failure, so callers must treat a True result as the error case.
        Return Failed
    End Function

    'Read the users defined properties
    'return true if failed
    Public Function ReadMTG() As Boolean
        ' The variables play the same roles as in ReadConn. A counts the section's attributes and
        ' then becomes the fixed proc index 0.
        Dim A As Integer, B As Integer
        Dim Att As String
        Dim Failed As Boolean = True

        Try
            'get the attributes 
            For A = 0 To XmlReader.AttributeCount - 1
                XmlReader.MoveToNextAttribute()
                Att = XmlReader.Name
                ' The library names are stored on UsrPref.Calc.MTG. If both DfltLib and DfltRLib
                ' appear, the later one wins.
                If Att = DatId.DfltLib OrElse Att = DatId.DfltRLib Then
                    UsrPref.Calc.MTG.ReadFromLibraryName = XmlReader.Value
                ElseIf Att = DatId.DfltWLib Then
                    UsrPref.Calc.MTG.WriteToLibraryName = XmlReader.Value
                End If
            Next A

            ' The loop ends at the MTG end tag and leaves the shared reader on it for the caller,
            ' or it ends when the document runs out.
            Do While XmlReader.Read()
                nType = XmlReader.NodeType
                If nType = Xml.XmlNodeType.Element Then
                    'Read the name and the value
                    A = 0
                    ' With A reset to 0, all child elements fill proc(0) of MTG, and later
                    ' elements overwrite values set by earlier ones.
                    For B = 0 To XmlReader.AttributeCount - 1
                        XmlReader.MoveToNextAttribute()
                        Att = XmlReader.Name
                        ' Unlike ReadConn, this block has no case for Origin, PadShp, Pin1Shp or
                        ' HoleOvrLd, so those attributes are ignored in this section.
                        Select Case Att
                            Case DatId.UsrCalc : UsrPref.Calc.MTG.proc(A).Setting.IsDefault = CBool(XmlReader.Value)
                            Case DatId.Crnd : UsrPref.Calc.MTG.proc(A).Setting.CornerRadius = CDbl(XmlReader.Value)
                            Case DatId.XYrnd : UsrPref.Calc.MTG.proc(A).Setting.XYrnd = CDbl(XmlReader.Value)
                            ' Both solder-mask clearances take the single Smask value, which is
                            ' parsed twice with CDbl.
                            Case DatId.Smask : UsrPref.Calc.MTG.proc(A).Setting.SolderMaskX = CDbl(XmlReader.Value) : UsrPref.Calc.MTG.proc(A).Setting.SolderMaskY = CDbl(XmlReader.Value)
                            Case DatId.CrnrRad : UsrPref.Calc.MTG.proc(A).Setting.CornerRad = CDbl(XmlReader.Value)
                            Case DatId.LndOnAsy : UsrPref.Calc.MTG.proc(A).Setting.LandsOnAssembly = CInt(XmlReader.Value)
                            '----------------------------------
                            'Fab Levels
                            Case DatId.LocFabLvl : UsrPref.Calc.MTG.proc(A).iFabLvl = CInt(XmlReader.Value)
                            Case DatId.AnnRng : UsrPref.Calc.MTG.proc(A).FabLvls(3).AnnRng = CDbl(XmlReader.Value)
                            Case DatId.FabAllow : UsrPref.Calc.MTG.proc(A).FabLvls(3).FabAllow = CDbl(XmlReader.Value)
                            Case DatId.ThIDOvrHole : UsrPref.Calc.MTG.proc(A).FabLvls(3).ThrmlIDOvrHole = CDbl(XmlReader.Value)
                            Case DatId.ThODOvrID : UsrPref.Calc.MTG.proc(A).FabLvls(3).ThrmlODOvrID = CDbl(XmlReader.Value)
                            Case DatId.ThSpokePct : UsrPref.Calc.MTG.proc(A).FabLvls(3).ThrmlSpokePct = CInt(XmlReader.Value)
                            Case DatId.CYX : UsrPref.Calc.MTG.proc(A).FabLvls(3).CYX = CDbl(XmlReader.Value)
                        End Select
                    Next B
                ElseIf nType = Xml.XmlNodeType.EndElement Then
                    ' Only the MTG end tag stops reading. A self-closing MTG element has no end
                    ' tag, so the loop would carry on into the next content.
                    If XmlReader.Name() = DatId.MTG Then Exit Do
                End If
            Loop

            ' Reaching this line needs no MTG end tag: the end of the document also ends the loop
            ' without an exception.
            Failed = False

        Catch ex As Exception
            ' Fields assigned before the bad value keep their new values, and the rest keep
            ' whatever they held before the call.
            ReportExceptionCatched(ex)
        End Try
        Return Failed
    End Function

    'Read the users defined properties
    'return true if failed
    Public Function ReadThOSC() As Boolean
        ' A counts the section attributes and is then reset to serve as the proc index, and B
        ' counts the attributes of each child element.
        Dim A As Integer, B As Integer
        Dim Att As String
        Dim Failed As Boolean = True

        Try
            'get the attributes 
            For A = 0 To XmlReader.AttributeCount - 1
                XmlReader.MoveToNextAttribute()
                Att = XmlReader.Name
                ' The read and write library names go to UsrPref.Calc.ThOSC. Any other
                ' section-level attribute is ignored.
                If Att = DatId.DfltLib OrElse Att = DatId.DfltRLib Then
                    UsrPref.Calc.ThOSC.ReadFromLibraryName = XmlReader.Value
                ElseIf Att = DatId.DfltWLib Then
                    UsrPref.Calc.ThOSC.WriteToLibraryName = XmlReader.Value
                End If
            Next A

            ' The shared reader moves forward node by node until the ThOSC end tag or the end of
            ' the document.
            Do While XmlReader.Read()
                nType = XmlReader.NodeType
                If nType = Xml.XmlNodeType.Element Then
                    'Read the name and the value
                    A = 0
                    ' Because A is 0 here, every child element updates proc(0) of ThOSC.
                    For B = 0 To XmlReader.AttributeCount - 1
                        XmlReader.MoveToNextAttribute()
                        Att = XmlReader.Name
                        ' This block handles PadShp, Pin1Shp and HoleOvrLd, unlike ReadMTG, but
                        ' has no Origin case, so an Origin attribute here is skipped.
                        Select Case Att
                            Case DatId.UsrCalc : UsrPref.Calc.ThOSC.proc(A).Setting.IsDefault = CBool(XmlReader.Value)
                            Case DatId.Crnd : UsrPref.Calc.ThOSC.proc(A).Setting.CornerRadius = CDbl(XmlReader.Value)
                            Case DatId.XYrnd : UsrPref.Calc.ThOSC.proc(A).Setting.XYrnd = CDbl(XmlReader.Value)
                            ' The single Smask value sets both SolderMaskX and SolderMaskY.
                            Case DatId.Smask : UsrPref.Calc.ThOSC.proc(A).Setting.SolderMaskX = CDbl(XmlReader.Value) : UsrPref.Calc.ThOSC.proc(A).Setting.SolderMaskY = CDbl(XmlReader.Value)
                            Case DatId.PadShp : UsrPref.Calc.ThOSC.proc(A).Setting.PadShape = CInt(XmlReader.Value)
                            Case DatId.Pin1Shp : UsrPref.Calc.ThOSC.proc(A).Setting.Pin1Shape = CInt(XmlReader.Value)
                            Case DatId.CrnrRad : UsrPref.Calc.ThOSC.proc(A).Setting.CornerRad = CDbl(XmlReader.Value)
                            Case DatId.LndOnAsy : UsrPref.Calc.ThOSC.proc(A).Setting.LandsOnAssembly = CInt(XmlReader.Value)
                            '----------------------------------
                            'Fab Levels
                            Case DatId.LocFabLvl : UsrPref.Calc.ThOSC.proc(A).iFabLvl = CInt(XmlReader.Value)
                            Case DatId.AnnRng : UsrPref.Calc.ThOSC.proc(A).FabLvls(3).AnnRng = CDbl(XmlReader.Value)
                            Case DatId.HoleOvrLd : UsrPref.Calc.ThOSC.proc(A).FabLvls(3).HoleOvrLead = CDbl(XmlReader.Value)
                            Case DatId.FabAllow : UsrPref.Calc.ThOSC.proc(A).FabLvls(3).FabAllow = CDbl(XmlReader.Value)
                            Case DatId.ThIDOvrHole : UsrPref.Calc.ThOSC.proc(A).FabLvls(3).ThrmlIDOvrHole = CDbl(XmlReader.Value)
                            Case DatId.ThODOvrID : UsrPref.Calc.ThOSC.proc(A).FabLvls(3).ThrmlODOvrID = CDbl(XmlReader.Value)
                            Case DatId.ThSpokePct : UsrPref.Calc.ThOSC.proc(A).FabLvls(3).ThrmlSpokePct = CInt(XmlReader.Value)
                            Case DatId.CYX : UsrPref.Calc.ThOSC.proc(A).FabLvls(3).CYX = CDbl(XmlReader.Value)
                        End Select
                    Next B
                ElseIf nType = Xml.XmlNodeType.EndElement Then
                    ' Stopping at this end tag leaves the reader on it, so the caller's next Read
                    ' starts after the ThOSC section.
                    If XmlReader.Name() = DatId.ThOSC Then Exit Do
                End If
            Loop

            ' Reached on a clean end of the loop, including when the document ends before a ThOSC
            ' end tag appears.
            Failed = False

        Catch ex As Exception
            ' A failed conversion stops the read partway, so ThOSC may hold a mix of new and
            ' previous values while True is returned.
            ReportExceptionCatched(ex)
        End Try
        Return Failed
    End Function

    'Read the users defined properties
    'return true if failed
    Public Function ReadPGA() As Boolean
        ' A is reused: first as the section attribute counter, then as the fixed proc index. B
        ' counts each element's attributes.
        Dim A As Integer, B As Integer
        Dim Att As String
        Dim Failed As Boolean = True

        Try
            'get the attributes 
            For A = 0 To XmlReader.AttributeCount - 1
                XmlReader.MoveToNextAttribute()
                Att = XmlReader.Name
                ' The library names are stored on UsrPref.Calc.PGA, and the later of DfltLib and
                ' DfltRLib wins.
                If Att = DatId.DfltLib OrElse Att = DatId.DfltRLib Then
                    UsrPref.Calc.PGA.ReadFromLibraryName = XmlReader.Value
                ElseIf Att = DatId.DfltWLib Then
                    UsrPref.Calc.PGA.WriteToLibraryName = XmlReader.Value
                End If
            Next A

            ' Each Read moves the module-level reader on. The loop ends at the PGA end tag or when
            ' the document runs out.
            Do While XmlReader.Read()
                nType = XmlReader.NodeType
                If nType = Xml.XmlNodeType.Element Then
                    'Read the name and the value
                    A = 0
                    ' With A reset to 0, each child element's attributes land in proc(0) of PGA.
                    For B = 0 To XmlReader.AttributeCount - 1
                        XmlReader.MoveToNextAttribute()
                        Att = XmlReader.Name
                        ' This block handles the same attributes as ReadThOSC: no Origin case, but
                        ' PadShp, Pin1Shp and HoleOvrLd are read.
                        Select Case Att
                            Case DatId.UsrCalc : UsrPref.Calc.PGA.proc(A).Setting.IsDefault = CBool(XmlReader.Value)
                            Case DatId.Crnd : UsrPref.Calc.PGA.proc(A).Setting.CornerRadius = CDbl(XmlReader.Value)
                            Case DatId.XYrnd : UsrPref.Calc.PGA.proc(A).Setting.XYrnd = CDbl(XmlReader.Value)
                            ' The single Smask value sets both solder-mask clearances.
                            Case DatId.Smask : UsrPref.Calc.PGA.proc(A).Setting.SolderMaskX = CDbl(XmlReader.Value) : UsrPref.Calc.PGA.proc(A).Setting.SolderMaskY = CDbl(XmlReader.Value)
                            Case DatId.PadShp : UsrPref.Calc.PGA.proc(A).Setting.PadShape = CInt(XmlReader.Value)
                            Case DatId.Pin1Shp : UsrPref.Calc.PGA.proc(A).Setting.Pin1Shape = CInt(XmlReader.Value)
                            Case DatId.CrnrRad : UsrPref.Calc.PGA.proc(A).Setting.CornerRad = CDbl(XmlReader.Value)
                            Case DatId.LndOnAsy : UsrPref.Calc.PGA.proc(A).Setting.LandsOnAssembly = CInt(XmlReader.Value)
                            '----------------------------------
                            'Fab Levels
                            Case DatId.LocFabLvl : UsrPref.Calc.PGA.proc(A).iFabLvl = CInt(XmlReader.Value)
                            Case DatId.AnnRng : UsrPref.Calc.PGA.proc(A).FabLvls(3).AnnRng = CDbl(XmlReader.Value)
                            Case DatId.HoleOvrLd : UsrPref.Calc.PGA.proc(A).FabLvls(3).HoleOvrLead = CDbl(XmlReader.Value)
                            Case DatId.FabAllow : UsrPref.Calc.PGA.proc(A).FabLvls(3).FabAllow = CDbl(XmlReader.Value)
                            Case DatId.ThIDOvrHole : UsrPref.Calc.PGA.proc(A).FabLvls(3).ThrmlIDOvrHole = CDbl(XmlReader.Value)
                            Case DatId.ThODOvrID : UsrPref.Calc.PGA.proc(A).FabLvls(3).ThrmlODOvrID = CDbl(XmlReader.Value)
                            ' CInt rounds a fractional percentage, so "12.5" is stored as 12.
                            Case DatId.ThSpokePct : UsrPref.Calc.PGA.proc(A).FabLvls(3).ThrmlSpokePct = CInt(XmlReader.Value)
                            Case DatId.CYX : UsrPref.Calc.PGA.proc(A).FabLvls(3).CYX = CDbl(XmlReader.Value)
                        End Select
                    Next B
                ElseIf nType = Xml.XmlNodeType.EndElement Then
                    ' Only the PGA end tag ends the loop, and end tags of its child elements are
                    ' passed over.
                    If XmlReader.Name() = DatId.PGA Then Exit Do
                End If
            Loop

            ' Success is recorded whenever the loop exits without an exception, whether at the end
            ' tag or at the end of the document.
            Failed = False

        Catch ex As Exception
            ' Values parsed before the failing attribute remain in UsrPref.Calc.PGA.
            ReportExceptionCatched(ex)
        End Try
        ' True reports failure, matching the other section readers in this module.
        Return Failed
    End Function


End Module
