' Rebuilds a document's process, fabrication-level, global, rule, drafting and land-reference
' settings from the XML fragment held in ThisDoc.plb.bld. ExtractBldInfo clears the target
' structures, wraps the fragment in a Build_Info root and walks it with an XmlTextReader. Each
' recognised element name hands the reader, still on that element, to one of the private Extract
' routines. Those routines step through the element's attributes, convert each recognised one into
' the matching field and ignore unknown names. Land elements are read further into their PStacks
' and FidStk children, and any conversion or XML error ends the walk, leaving whatever was filled
' so far.
Imports System.Xml

Partial Module Extract

    ''' <summary>
    ''' Reads the settings element's attributes into Proc, Proc.Setting and Proc.Goal. The counted
    ''' loop with MoveToNextAttribute visits the attributes once each in document order, starting
    ''' from the element node; with zero attributes nothing changes. ByRef lets writes reach the
    ''' caller's document even if aDoc is a value type. A value that CInt or CDbl cannot convert
    ''' throws, and the exception is left to ExtractBldInfo.
    ''' </summary>
    Private Sub ExtractStgPref(ByRef pThisDoc As aDoc, _
                               ByRef pXmlReader As XmlTextReader)

        For ix As Integer = 0 To pXmlReader.AttributeCount - 1
            pXmlReader.MoveToNextAttribute()
            Select Case pXmlReader.Name
                ' Flags are true only for the integer 1: "1" gives True, while "0" or "2" give
                ' False.
                Case BldId.Dflt : pThisDoc.Proc.Setting.IsDefault = CInt(pXmlReader.Value) = 1
                ' Ball and lead sizes share one field, so whichever attribute comes later wins.
                Case BldId.BallSz, BldId.LeadSz : pThisDoc.Proc.BallSize = CDbl(pXmlReader.Value)
                Case BldId.BallPct, BldId.LeadPct : pThisDoc.Proc.Setting.BallAdj = CInt(pXmlReader.Value)
                Case BldId.LandVarP : pThisDoc.Proc.Setting.LandVar.plus = CDbl(pXmlReader.Value)
                ' The minus tolerance is stored as a negative number whatever sign the file uses;
                ' "0.05" and "-0.05" both become -0.05.
                Case BldId.LandVarM : pThisDoc.Proc.Setting.LandVar.minus = -Math.Abs(CDbl(pXmlReader.Value))
                Case BldId.FabTol : pThisDoc.Proc.Setting.FabricationTolerance = CDbl(pXmlReader.Value)
                Case BldId.AsyTol : pThisDoc.Proc.Setting.AsyTol = CDbl(pXmlReader.Value)
                Case BldId.Crnd : pThisDoc.Proc.Setting.CornerRadius = CDbl(pXmlReader.Value)
                Case BldId.XYrnd : pThisDoc.Proc.Setting.XYrnd = CDbl(pXmlReader.Value)
                Case BldId.SmaskX : pThisDoc.Proc.Setting.SolderMaskX = CDbl(pXmlReader.Value)
                Case BldId.SmaskY : pThisDoc.Proc.Setting.SolderMaskY = CDbl(pXmlReader.Value)
                Case BldId.PmaskCal : pThisDoc.Proc.Setting.PasteMaskMethod = CInt(pXmlReader.Value)
                Case BldId.PmaskXu : pThisDoc.Proc.Setting.PasteMaskX = CDbl(pXmlReader.Value)
                Case BldId.PmaskYu : pThisDoc.Proc.Setting.PasteMaskY = CDbl(pXmlReader.Value)
                Case BldId.Pmaskp : pThisDoc.Proc.Setting.PasteMaskProcentage = CInt(pXmlReader.Value)
                Case BldId.Origin : pThisDoc.Proc.Setting.Origin = CInt(pXmlReader.Value)
                Case BldId.PadShp : pThisDoc.Proc.Setting.PadShape = CInt(pXmlReader.Value)
                Case BldId.Pin1Shp : pThisDoc.Proc.Setting.Pin1Shape = CInt(pXmlReader.Value)
                Case BldId.TrimShp : pThisDoc.Proc.Setting.AutoTrimShape = CInt(pXmlReader.Value)
                Case BldId.CrnrRad : pThisDoc.Proc.Setting.CornerRad = CDbl(pXmlReader.Value)
                Case BldId.LndOnAsy : pThisDoc.Proc.Setting.LandsOnAssembly = CInt(pXmlReader.Value)
                Case BldId.LocEnv : pThisDoc.Proc.iEnv = CInt(pXmlReader.Value)
                ' CYX is copied into both Goal and Setting so the two start out equal.
                Case BldId.CYX : pThisDoc.Proc.Goal.CYX = CDbl(pXmlReader.Value) : pThisDoc.Proc.Setting.CYX = pThisDoc.Proc.Goal.CYX
                Case BldId.HeelGoal : pThisDoc.Proc.Goal.Heel = CDbl(pXmlReader.Value)
                Case BldId.ToeGoal : pThisDoc.Proc.Goal.Toe = CDbl(pXmlReader.Value)
                Case BldId.SideGoal : pThisDoc.Proc.Goal.Side = CDbl(pXmlReader.Value)
                Case BldId.PphyGoal : pThisDoc.Proc.Goal.Pphy = CDbl(pXmlReader.Value)
            End Select
        Next ix
    End Sub
    ''' <summary>
    ''' Reads fabrication-level attributes into Proc.FabLvl and the level number into Proc.iFabLvl,
    ''' using the same attribute loop as ExtractStgPref.
    ''' </summary>
    Private Sub ExtractFabLvlPref(ByRef pThisDoc As aDoc, _
                                  ByRef pXmlReader As XmlTextReader)
        For ix As Integer = 0 To pXmlReader.AttributeCount - 1
            pXmlReader.MoveToNextAttribute()
            Select Case pXmlReader.Name
                Case BldId.FabLvl : pThisDoc.Proc.iFabLvl = CInt(pXmlReader.Value)
                ' The FabTol attribute feeds AnnRng here, while under the settings element it
                ' feeds FabricationTolerance; the enclosing element decides the meaning.
                Case BldId.FabTol : pThisDoc.Proc.FabLvl.AnnRng = CDbl(pXmlReader.Value)
                Case BldId.HoleOvrLead : pThisDoc.Proc.FabLvl.HoleOvrLead = CDbl(pXmlReader.Value)
                Case BldId.FabAllow : pThisDoc.Proc.FabLvl.FabAllow = CDbl(pXmlReader.Value)
                Case BldId.ThIdOvrHole : pThisDoc.Proc.FabLvl.ThrmlIDOvrHole = CDbl(pXmlReader.Value)
                Case BldId.ThOdOvrId : pThisDoc.Proc.FabLvl.ThrmlODOvrID = CDbl(pXmlReader.Value)
                Case BldId.SpokePct : pThisDoc.Proc.FabLvl.ThrmlSpokePct = CInt(pXmlReader.Value)
                Case BldId.CYX : pThisDoc.Proc.FabLvl.CYX = CDbl(pXmlReader.Value)
                ' The suffix is kept as raw text, without conversion.
                Case BldId.UsrSfx : pThisDoc.Proc.FabLvl.UsrSfx = pXmlReader.Value
            End Select
        Next ix
    End Sub
    ''' <summary>
    ''' Reads global attributes: the unit, the HinName flag and the user suffix.
    ''' </summary>
    Private Sub ExtractGlblPref(ByRef pThisDoc As aDoc, _
                                ByRef pXmlReader As XmlTextReader)
        For ix As Integer = 0 To pXmlReader.AttributeCount - 1
            pXmlReader.MoveToNextAttribute()
            Select Case pXmlReader.Name
                ' The integer is cast to iUnit without a range check, so a number outside the
                ' enum's members is stored as is.
                Case BldId.Unit : pThisDoc.Unit = CType(CInt(pXmlReader.Value), iUnit)
                Case BldId.HinName : pThisDoc.HinName = CInt(pXmlReader.Value) = 1
                ' One suffix value fills both eSufx and fSufx.
                Case BldId.UsrSfx : pThisDoc.eSufx = pXmlReader.Value : pThisDoc.fSufx = pXmlReader.Value
            End Select
        Next ix
    End Sub
    ''' <summary>
    ''' Reads rule attributes into Rule; Dflt is a flag true only for 1, and the rest are numbers.
    ''' </summary>
    Private Sub ExtractRulePref(ByRef pThisDoc As aDoc, _
                                ByRef pXmlReader As XmlTextReader)
        For ix As Integer = 0 To pXmlReader.AttributeCount - 1
            pXmlReader.MoveToNextAttribute()
            Select Case pXmlReader.Name
                Case BldId.Dflt : pThisDoc.Rule.Dflt = CInt(pXmlReader.Value) = 1
                ' Gmin also sets minGt as a fallback. A Gtmin attribute read later overrides it,
                ' but one read earlier is overwritten by Gmin.
                Case BldId.Gmin : pThisDoc.Rule.minG = CDbl(pXmlReader.Value) : pThisDoc.Rule.minGt = CDbl(pXmlReader.Value)
                Case BldId.Gtmin : pThisDoc.Rule.minGt = CDbl(pXmlReader.Value)
                Case BldId.SilkSpc : pThisDoc.Rule.Silk2Pad = CDbl(pXmlReader.Value)
                Case BldId.Web : pThisDoc.Rule.SMWebMin = CDbl(pXmlReader.Value)
                Case BldId.TrmAtK : pThisDoc.Rule.TrmAtK = CDbl(pXmlReader.Value)
            End Select
        Next ix
    End Sub
    ''' <summary>
    ''' Reads drafting attributes into Draft; Dflt and XonCy are flags true only for 1, and the rest
    ''' are numbers.
    ''' </summary>
    Private Sub ExtractDrftPref(ByRef pThisDoc As aDoc, _
                                ByRef pXmlReader As XmlTextReader)
        For ix As Integer = 0 To pXmlReader.AttributeCount - 1
            pXmlReader.MoveToNextAttribute()
            Select Case pXmlReader.Name
                Case BldId.Dflt : pThisDoc.Draft.Dflt = CInt(pXmlReader.Value) = 1
                Case BldId.SilkLnW : pThisDoc.Draft.SilkLn = CDbl(pXmlReader.Value)
                Case BldId.SilkTxtH : pThisDoc.Draft.SilkTxt.H = CDbl(pXmlReader.Value)
                Case BldId.SilkTxtR : pThisDoc.Draft.SilkTxt.Ratio = CDbl(pXmlReader.Value)
                Case BldId.SilkMap : pThisDoc.Draft.SilkMap = CInt(pXmlReader.Value)
                Case BldId.SilkRnd : pThisDoc.Draft.SilkRnd = CDbl(pXmlReader.Value)
                Case BldId.AsyLnW : pThisDoc.Draft.AsyLn = CDbl(pXmlReader.Value)
                Case BldId.AssyTxtHmin : pThisDoc.Draft.AssyTxt.Hmin = CDbl(pXmlReader.Value)
                Case BldId.AssyTxtHmax : pThisDoc.Draft.AssyTxt.Hmax = CDbl(pXmlReader.Value)
                Case BldId.AssyTxtR : pThisDoc.Draft.AssyTxt.Ratio = CDbl(pXmlReader.Value)
                Case BldId.AssyMap : pThisDoc.Draft.AssyMap = CInt(pXmlReader.Value)
                Case BldId.AssyRnd : pThisDoc.Draft.AssyRnd = CDbl(pXmlReader.Value)
                Case BldId.CyLn : pThisDoc.Draft.CyLn = CDbl(pXmlReader.Value)
                Case BldId.XonCy : pThisDoc.Draft.XonCY = CInt(pXmlReader.Value) = 1
                Case BldId.BdyOtl : pThisDoc.Draft.BdyOtl = CDbl(pXmlReader.Value)
                Case BldId.SmaskT : pThisDoc.Draft.SmaskT = CDbl(pXmlReader.Value)
                ' PmaskT goes through CInt, so a fractional value is rounded to even; "2.5" gives
                ' 2.
                Case BldId.PmaskT : pThisDoc.Draft.PmaskT = CInt(pXmlReader.Value)
            End Select
        Next ix
    End Sub
    ''' <summary>
    ''' Reads the Land element's own attributes into LandRef; its child elements are handled
    ''' afterwards by ExtractBldInfo.
    ''' </summary>
    Private Sub ExtractLand(ByRef pThisDoc As aDoc, _
                            ByRef pXmlReader As XmlTextReader)
        For ix As Integer = 0 To pXmlReader.AttributeCount - 1
            pXmlReader.MoveToNextAttribute()
            Select Case pXmlReader.Name
                ' Version and build date are kept as text.
                Case BldId.SWVer : pThisDoc.LandRef.SWVer = pXmlReader.Value
                Case BldId.BldDate : ThisDoc.LandRef.BldDate = pXmlReader.Value
                ' The unnumbered or 1 form sets both members of the pair, so a single C serves
                ' both, and a C2 read afterwards replaces the second. With C="0.5" C2="0.6" the
                ' result is C1 0.5 and C2 0.6, but with C2 before C1 both end up 0.5.
                Case BldId.C, BldId.C1 : pThisDoc.LandRef.C1 = CDbl(pXmlReader.Value) : pThisDoc.LandRef.C2 = CDbl(pXmlReader.Value)
                Case BldId.C2 : pThisDoc.LandRef.C2 = CDbl(pXmlReader.Value)
                Case BldId.Y, BldId.Y1 : pThisDoc.LandRef.Y1 = CDbl(pXmlReader.Value) : pThisDoc.LandRef.Y2 = CDbl(pXmlReader.Value)
                Case BldId.Y2 : pThisDoc.LandRef.Y2 = CDbl(pXmlReader.Value)
                Case BldId.X, BldId.X1 : pThisDoc.LandRef.X1 = CDbl(pXmlReader.Value) : pThisDoc.LandRef.X2 = CDbl(pXmlReader.Value)
                Case BldId.X2 : pThisDoc.LandRef.X2 = CDbl(pXmlReader.Value)
                Case BldId.DX, BldId.DX1 : pThisDoc.LandRef.DX1 = CDbl(pXmlReader.Value) : pThisDoc.LandRef.DY1 = CDbl(pXmlReader.Value)
                Case BldId.DY1 : pThisDoc.LandRef.DY1 = CDbl(pXmlReader.Value)
                Case BldId.SpokeW, BldId.SpokeW1 : pThisDoc.LandRef.SpokeW1 = CDbl(pXmlReader.Value) : pThisDoc.LandRef.SpokeW2 = CDbl(pXmlReader.Value)
                Case BldId.SpokeW2 : pThisDoc.LandRef.SpokeW2 = CDbl(pXmlReader.Value)
                Case BldId.V, BldId.V1 : pThisDoc.LandRef.V1 = CDbl(pXmlReader.Value) : pThisDoc.LandRef.V2 = CDbl(pXmlReader.Value)
                Case BldId.V2 : pThisDoc.LandRef.V2 = CDbl(pXmlReader.Value)
            End Select
        Next ix
    End Sub
    ''' <summary>
    ''' Returns 0 when the whole fragment is read and -1 when any exception is raised. The exception
    ''' goes to ReportExceptionCatched rather than being rethrown.
    ''' </summary>
    Public Function ExtractBldInfo() As Integer
        Dim opError As Integer = -1
        Try
            ' Wrapping the text in one root turns a fragment with several top-level preference
            ' elements into a well-formed document.
            Dim xmlDoc As String = "<Build_Info>" & ThisDoc.plb.bld & "</Build_Info>"
            Dim aSR As New System.IO.StringReader(xmlDoc)
            Dim aXmlReader As New XmlTextReader(aSR)


            'empty the structures
            ThisDoc.Proc = Nothing
            ThisDoc.Rule = Nothing
            ThisDoc.Draft = Nothing
            ThisDoc.LandRef = Nothing
            ' SolderMaskAdj is set explicitly after the reset; no attribute read here assigns it,
            ' so it stays 0.
            ThisDoc.Proc.Setting.SolderMaskAdj = 0

            ' The reader first stops on the Build_Info element, which matches no case. The loop
            ' stops at the first end tag it reads at this level; self-closing preference elements
            ' produce none, so that is normally the closing Build_Info tag.
            While aXmlReader.Read()
                Select Case aXmlReader.NodeType
                    Case XmlNodeType.Element
                        Select Case aXmlReader.Name
                            Case BldId.StgPref : ExtractStgPref(ThisDoc, aXmlReader)
                            Case BldId.FabLvlPref : ExtractFabLvlPref(ThisDoc, aXmlReader)
                            Case BldId.GlblPref : ExtractGlblPref(ThisDoc, aXmlReader)
                            Case BldId.RulePref : ExtractRulePref(ThisDoc, aXmlReader)
                            Case BldId.DrftPref : ExtractDrftPref(ThisDoc, aXmlReader)
                            ' After its attributes, the following nodes are read as the Land
                            ' element's children until its end tag.
                            Case BldId.Land : ExtractLand(ThisDoc, aXmlReader)
                                While aXmlReader.Read()
                                    Select Case aXmlReader.NodeType
                                        Case XmlNodeType.Element
                                            Select Case aXmlReader.Name
                                                Case BldId.PStacks
                                                    ' Starting at -1 and using ReDim to -1 gives an
                                                    ' empty array, so a PStacks with no children leaves
                                                    ' Stacks with zero entries.
                                                    Dim jx As Integer = -1
                                                    ReDim ThisDoc.LandRef.Stacks(jx)
                                                    While aXmlReader.Read()
                                                        Select Case aXmlReader.NodeType
                                                            Case XmlNodeType.Element
                                                                ' Each child element grows the array by one, and the
                                                                ' element name itself is stored as Pins; three
                                                                ' children fill indexes 0, 1 and 2.
                                                                jx += 1
                                                                ReDim Preserve ThisDoc.LandRef.Stacks(jx)
                                                                ThisDoc.LandRef.Stacks(jx).Pins = aXmlReader.Name
                                                                For ix As Integer = 0 To aXmlReader.AttributeCount - 1
                                                                    aXmlReader.MoveToNextAttribute()
                                                                    Select Case aXmlReader.Name
                                                                        Case BldId.Name : ThisDoc.LandRef.Stacks(jx).Name = aXmlReader.Value
                                                                        Case BldId.Shp : ThisDoc.LandRef.Stacks(jx).Sym = aXmlReader.Value
                                                                    End Select
                                                                Next ix
                                                            ' The first end tag met here is the PStacks end tag,
                                                            ' which returns control to the Land child loop.
                                                            Case XmlNodeType.EndElement : Exit While
                                                        End Select
                                                    End While
                                                Case BldId.FidStk
                                                    ' Only the first attribute is read, whatever its
                                                    ' name, and its value becomes FidName.
                                                    aXmlReader.MoveToNextAttribute()
                                                    ThisDoc.LandRef.FidName = aXmlReader.Value
                                            End Select
                                        ' The Land end tag ends the child loop and hands control
                                        ' back to the outer loop.
                                        Case XmlNodeType.EndElement : Exit While
                                    End Select
                                End While
                        End Select
                    Case XmlNodeType.EndElement : Exit While
                End Select
            End While

            ' Reached only when no exception was raised during the walk.
            opError = 0
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try

        Return opError
    End Function
End Module
