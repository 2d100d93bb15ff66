Partial Module Dat


#Region "Read THRU-HOLE Cylinder Files"
    ''' <summary>
    ''' Reads the cylindrical TO section. The shared XmlReader must already sit on that section's
    ''' start element, because its attributes are read first. Returns True when an exception was
    ''' caught, False when the section was read. On failure, values assigned before the bad
    ''' attribute stay in place.
    ''' </summary>
    Public Function ReadTh_TOCyl() As Boolean
        Dim err As Boolean = True

        Try
            With Globals.UsrPref.Calc
                ' These are attributes of the section element itself. They must be taken before
                ' Read() moves the reader off this node.
                For k = 0 To XmlReader.AttributeCount - 1
                    XmlReader.MoveToNextAttribute()
                    Select Case XmlReader.Name
                        ' Both the default and the read-library attributes feed the same field.
                        ' When both are present, the one that comes later in the file wins.
                        Case DatId.DfltLib, DatId.DfltRLib
                            .Th_TOCyl.ReadFromLibraryName = XmlReader.Value
                        Case DatId.DfltWLib
                            .Th_TOCyl.WriteToLibraryName = XmlReader.Value
                    End Select
                Next

                ' The loop scans forward until the closing tag of this section. Without that tag
                ' it reads to the end of the document and still reports success.
                While XmlReader.Read()
                    nType = XmlReader.NodeType
                    If nType = Xml.XmlNodeType.Element Then
                        ' i is never changed, so every child element writes into proc(0). A later
                        ' element's attributes overwrite the same fields set by an earlier one.
                        Dim i As Integer = 0
                        For j = 0 To XmlReader.AttributeCount - 1
                            XmlReader.MoveToNextAttribute()
                            Select Case XmlReader.Name
                                Case DatId.UsrCalc
                                    ' CBool, CDbl and CInt throw on text they cannot convert,
                                    ' which ends the whole section read. CDbl follows the current
                                    ' culture's decimal separator. CInt rounds to even, so "2.5"
                                    ' gives 2 and "3.5" gives 4.
                                    .Th_TOCyl.proc(i).Setting.IsDefault = CBool(XmlReader.Value)
                                Case DatId.Crnd
                                    .Th_TOCyl.proc(i).Setting.CornerRadius = CDbl(XmlReader.Value)
                                Case DatId.XYrnd
                                    .Th_TOCyl.proc(i).Setting.XYrnd = CDbl(XmlReader.Value)
                                Case DatId.Smask
                                    ' One Smask attribute sets both axes. A file cannot give
                                    ' different X and Y mask values for this package type.
                                    .Th_TOCyl.proc(i).Setting.SolderMaskX = CDbl(XmlReader.Value)
                                    .Th_TOCyl.proc(i).Setting.SolderMaskY = CDbl(XmlReader.Value)
                                Case DatId.Origin
                                    .Th_TOCyl.proc(i).Setting.Origin = CInt(XmlReader.Value)
                                Case DatId.PadShp
                                    .Th_TOCyl.proc(i).Setting.PadShape = CInt(XmlReader.Value)
                                Case DatId.Pin1Shp
                                    .Th_TOCyl.proc(i).Setting.Pin1Shape = CInt(XmlReader.Value)
                                Case DatId.CrnrRad
                                    .Th_TOCyl.proc(i).Setting.CornerRad = CDbl(XmlReader.Value)
                                Case DatId.LndOnAsy
                                    .Th_TOCyl.proc(i).Setting.LandsOnAssembly = CInt(XmlReader.Value)
                                Case DatId.LocFabLvl
                                    ' This selects the fabrication level to use, but the values
                                    ' read below always go to level 3.
                                    .Th_TOCyl.proc(i).iFabLvl = CInt(XmlReader.Value)
                                Case DatId.AnnRng
                                    ' Only fabrication level index 3 is filled from the file. The
                                    ' other FabLvls entries keep whatever values they already
                                    ' held, even when iFabLvl selects another level.
                                    .Th_TOCyl.proc(i).FabLvls(3).AnnRng = CDbl(XmlReader.Value)
                                Case DatId.HoleOvrLd
                                    .Th_TOCyl.proc(i).FabLvls(3).HoleOvrLead = CDbl(XmlReader.Value)
                                Case DatId.FabAllow
                                    .Th_TOCyl.proc(i).FabLvls(3).FabAllow = CDbl(XmlReader.Value)
                                Case DatId.ThIDOvrHole
                                    .Th_TOCyl.proc(i).FabLvls(3).ThrmlIDOvrHole = CDbl(XmlReader.Value)
                                Case DatId.ThODOvrID
                                    .Th_TOCyl.proc(i).FabLvls(3).ThrmlODOvrID = CDbl(XmlReader.Value)
                                Case DatId.ThSpokePct
                                    .Th_TOCyl.proc(i).FabLvls(3).ThrmlSpokePct = CInt(XmlReader.Value)
                                Case DatId.CYX
                                    .Th_TOCyl.proc(i).FabLvls(3).CYX = CDbl(XmlReader.Value)
                            End Select
                        Next

                    ElseIf nType = Xml.XmlNodeType.EndElement AndAlso XmlReader.Name = DatId.Th_TOCyl Then
                        ' Only the matching end tag stops the loop. Closing tags of child elements
                        ' are passed over.
                        Exit While
                    End If
                End While
                ' This is reached only when no attribute conversion threw.
                err = False
            End With
        Catch ex As Exception
            ' The exception is reported and swallowed. The caller sees it only through the True
            ' return value.
            Utilities.ReportExceptionCatched(ex)
        End Try
        Return err
    End Function
#End Region
#Region "Read WIR Files"
    ''' <summary>
    ''' Reads the wire section under the same rules as ReadTh_TOCyl. The reader must sit on the
    ''' section's start element, and True means an exception was caught. Values assigned before the
    ''' failure stay in place.
    ''' </summary>
    Public Function ReadWire() As Boolean
        Dim err As Boolean = True

        Try
            With Globals.UsrPref.Calc
                For k = 0 To XmlReader.AttributeCount - 1
                    XmlReader.MoveToNextAttribute()
                    Select Case XmlReader.Name
                        ' Both the default and the read-library attributes feed the same field.
                        ' When both are present, the one that comes later in the file wins.
                        Case DatId.DfltLib, DatId.DfltRLib
                            .Wire.ReadFromLibraryName = XmlReader.Value
                        Case DatId.DfltWLib
                            .Wire.WriteToLibraryName = XmlReader.Value
                    End Select
                Next

                While XmlReader.Read()
                    nType = XmlReader.NodeType
                    If nType = Xml.XmlNodeType.Element Then
                        ' i is never changed, so every child element writes into proc(0). A later
                        ' element's attributes overwrite the same fields set by an earlier one.
                        Dim i As Integer = 0
                        For j = 0 To XmlReader.AttributeCount - 1
                            XmlReader.MoveToNextAttribute()
                            Select Case XmlReader.Name
                                Case DatId.UsrCalc
                                    .Wire.proc(i).Setting.IsDefault = CBool(XmlReader.Value)
                                Case DatId.Crnd
                                    .Wire.proc(i).Setting.CornerRadius = CDbl(XmlReader.Value)
                                Case DatId.XYrnd
                                    .Wire.proc(i).Setting.XYrnd = CDbl(XmlReader.Value)
                                ' One Smask attribute sets both axes. A file cannot give different
                                ' X and Y mask values here.
                                Case DatId.Smask
                                    .Wire.proc(i).Setting.SolderMaskX = CDbl(XmlReader.Value)
                                    .Wire.proc(i).Setting.SolderMaskY = CDbl(XmlReader.Value)
                                ' There is no Origin case for wire parts, so an Origin attribute
                                ' in this section is ignored.
                                Case DatId.PadShp
                                    .Wire.proc(i).Setting.PadShape = CInt(XmlReader.Value)
                                Case DatId.Pin1Shp
                                    .Wire.proc(i).Setting.Pin1Shape = CInt(XmlReader.Value)
                                Case DatId.CrnrRad
                                    .Wire.proc(i).Setting.CornerRad = CDbl(XmlReader.Value)
                                Case DatId.LndOnAsy
                                    .Wire.proc(i).Setting.LandsOnAssembly = CInt(XmlReader.Value)
                                Case DatId.LocFabLvl
                                    .Wire.proc(i).iFabLvl = CInt(XmlReader.Value)
                                Case DatId.AnnRng
                                    ' Only fabrication level index 3 is filled from the file. The
                                    ' other FabLvls entries keep whatever values they already
                                    ' held.
                                    .Wire.proc(i).FabLvls(3).AnnRng = CDbl(XmlReader.Value)
                                Case DatId.HoleOvrLd
                                    .Wire.proc(i).FabLvls(3).HoleOvrLead = CDbl(XmlReader.Value)
                                Case DatId.FabAllow
                                    .Wire.proc(i).FabLvls(3).FabAllow = CDbl(XmlReader.Value)
                                Case DatId.ThIDOvrHole
                                    .Wire.proc(i).FabLvls(3).ThrmlIDOvrHole = CDbl(XmlReader.Value)
                                Case DatId.ThODOvrID
                                    .Wire.proc(i).FabLvls(3).ThrmlODOvrID = CDbl(XmlReader.Value)
                                Case DatId.ThSpokePct
                                    .Wire.proc(i).FabLvls(3).ThrmlSpokePct = CInt(XmlReader.Value)
                                Case DatId.CYX
                                    .Wire.proc(i).FabLvls(3).CYX = CDbl(XmlReader.Value)
                            End Select
                        Next

                    ElseIf nType = Xml.XmlNodeType.EndElement AndAlso XmlReader.Name = DatId.WIR Then
                        ' Only the matching end tag stops the loop. Closing tags of child elements
                        ' are passed over.
                        Exit While
                    End If
                End While
                err = False
            End With
        Catch ex As Exception
            Utilities.ReportExceptionCatched(ex)
        End Try
        Return err
    End Function
#End Region

    ''' <summary>
    ''' Names of the elements and attributes used in the preference files, one field per name. Case
    ''' order in the Select blocks means that if two fields hold the same text, only the first
    ''' matching Case runs.
    ''' </summary>
    Public Structure sDatID
        Public NetPref As String 'net prefs

        Public Chk4Updt As String
        Public Units As String
        Public Accuracy As String
        Public Accuracies As String
        Public SuppressZero As String
        Public DfltDat As String
        Public UsrProfile As String

        Public FidPref As String 'fiducial prefs
        Public FidLndShp As String
        Public FidLndRot As String
        Public FidLandSize As String
        Public FidMaskSize As String
        Public FidKptSize As String
        Public FidBgaAdd As String
        Public FidQfpAdd As String

        Public Comp As String 'component definition file prefs
        Public plbFiles As String
        Public xrfFiles As String

        Public GlblPref As String 'preference by directory
        Public UsrGlbl As String
        Public HinName As String
        Public GlblEnv As String
        Public eSufx As String
        Public GlblFabLvl As String 'fab level (for defining pin&via landsizes) Pref
        Public fSufx As String

        Public Rules As String 'Defines default allowed variance of pin toes, heels sides to E, L, W..
        Public Gmin As String
        Public Gtmin As String 'goal minus variance
        Public SilkSpc As String
        Public Web As String
        Public GangMask As String

        Public WarnUnsavedCalcExit As String

        Public LayerPref As String
        ''' <summary>
        ''' This array has no size here, so it must be created before any element is assigned.
        ''' </summary>
        Public LyrID() As String
        Public LyrDispCol As String
        Public LyrPtrCol As String

        'file preferences (to turn on/off files of user preferred packages)
        'to select a packge of user choosing, set value to TRUE
        'Surface Mount Types
        Public BGA As String
        Public CAE As String
        Public CHP As String
        Public CHPA As String
        Public DFN As String
        Public DIOSV As String
        Public CGA As String
        Public XTL As String
        Public LCC As String
        Public LGA As String
        Public MLD As String
        Public MLF As String
        Public OSC As String
        Public PLC As String
        Public QFN As String
        Public QFP As String
        Public SOIC As String
        Public SMTConnector As String
        Public SOD As String
        Public SOFL As String
        Public SOJ As String
        Public SON As String
        Public SOT As String
        Public TOtl As String
        'Through-hole Types
        Public AXL As String
        Public DIP As String
        Public DIPS As String
        Public PTHConnector As String
        Public MTG As String
        Public ThOSC As String
        Public PGA As String
        Public RDL As String
        Public SIP As String
        Public TP As String
        Public Th_TO220 As String
        Public Th_TOCyl As String
        Public WIR As String

        'smt specific file preferences
        'package land nomenclature based on IPC-SM-782A
        'BC	BALL           Refer to 5.1
        'BSN	BALL Substrate Near Location
        'BSO	BALL Substrate Opposite Location
        'BW	BOTTOM WIDE DIM. FOR SOJ
        'CEC	End Cap
        'CF	CONVEX FLAT LEAD FORM (NOT SOIC)
        'CFC	CONVEX FLAT LEAD FORM (FOR SOIC)
        'CGA	COLUMN
        'CT	COLUMN GRID ARRAY
        'EPAD	EXPOSED PAD Located on Bottom of Component
        'FL	FLAT LEAD FORM
        'FL1	FL for SOFL-54
        'FL2	FL for SOJF-51
        'G	GULL WING MAXIMUM CLEARANCE
        'GW	GULL WING MAXIMUM CLEARANCE
        'IFRL	Intermediate Flat Reel Lead
        'J	"J" Lead
        'L	BODY LENGTH
        'LLC	Leadless Inverted Pad
        'N	MAXIMUM WIDTH OF NICKEL PLATING (NOT CERAMIC CAPACITOR)
        'N COLUMN
        'P	PITCH
        'PB	Potted Lead Body at Bottom of Cap
        'PBL	Potted Lead Body at Side
        'PBr	Potted Lead Body at Side (Name Change from PBL to PBr per 782A)
        'PBd	Potted Lead Body at Side (Name Change from PBL to PBd per 782A)
        'PBL2	Potted Lead Body & Lead Body at Bottom of Cap
        'S	SPACING BETWEEN CENTERLINES OF LEADS
        'T	Terminal Length
        'W	BODY WIDTH
        'LG	LEADING SURFACE OF LAND TO EDGE OF COMPONENT BODY
        'PIN	STEP SIZE
        'S2	LEAD SPACING
        'T	Termination Width
        'Termination joint & Lands defined based on IPC-SM-785
        Public TermBC As String
        Public TermBN As String
        Public BallSize As String
        Public LeadSize As String
        Public TermCGA As String
        Public TermOFR9 As String 'Overlap Flat Reel 09
        Public TermOFR10 As String 'Overlap Flat Reel 10
        Public TermRS1 As String 'Reverse this by 90 degrees
        Public TermRS2 As String
        Public TermLLC7 As String
        Public TermLLC8 As String
        Public Term_SV0 As String
        Public Term_SV1 As String
        Public TermUND As String 'Undefined terminations
        Public TermLLC As String
        Public TermLGA As String
        Public TermIFRL As String 'Intermediate Flat Reel Package
        Public TermCEC As String
        Public TermCC As String
        Public TermCF As String 'Castellated Flat Terminal
        Public TermCFC As String
        Public TermFL As String
        Public TermJ As String
        Public TermFNE As String
        Public TermFNPB As String
        Public TermFNEd As String
        Public TermFNPBd As String
        Public TermFNEr As String
        Public TermFNPBr As String
        Public TermFN0 As String
        Public TermFN1 As String
        Public TermGW62 As String
        Public TermGW63 As String
        Public TermOFRL62 As String
        Public TermOFRL63 As String

        Public TermPTH As String 'through-hole termination requires plating
        Public TermNPTH As String 'non-plated through hole
        'pad dimension definiton to be used
        Public CalcPref As String
        Public DfltLib As String
        Public DfltRLib As String
        Public DfltWLib As String
        Public UsrCalc As String
        Public TableSize As String
        'these are Instance preferences, passed to callcalculations as arguements
        '--------------
        Public FabTol As String
        Public AsyTol As String 'Assembly Tolerance
        '------------
        'Left Over
        Public Crnd As String
        Public XYrnd As String

        Public LocEnv As String
        Public LocFabLvl As String

        'Instance preferences for landsize calculations
        Public HoleOvrLd As String
        Public AnnRng As String 'Annular Ring
        Public FabAllow As String 'Fabrication Allowance

        'left over
        Public AntiPadOvrHole As String 'not defined
        Public ThIDOvrHole As String
        Public ThODOvrID As String
        Public ThSpokePct As String
        Public ToeGoal As String
        Public HeelGoal As String
        Public SideGoal As String
        Public PphyGoal As String
        Public CYX As String

        Public Origin As String
        Public PadShp As String
        Public Pin1Shp As String
        Public TrimShp As String
        Public TrmAtK As String
        Public LndOnAsy As String

        Public ThermalTabName As String

        Public DrftPref As String
        Public UsrDrft As String
        Public SilkLnW As String
        Public SilkTxtH As String
        Public SilkTxtR As String
        Public SilkMap As String
        Public SilkRnd As String
        Public AsyLnW As String
        Public AssyTxtHmax As String
        Public AssyTxtHmin As String
        Public AssyTxtR As String
        Public AssyMap As String
        Public AssyRnd As String
        Public BallAdj As String
        Public LeadAdj As String
        Public LandVarP As String
        Public LandvarM As String
        Public Smask As String
        Public SmaskX As String
        Public SmaskY As String
        Public PmaskCal As String
        Public PmaskXu As String
        Public PmaskYu As String
        Public Pmaskp As String
        Public SmaskT As String
        Public PmaskT As String
        Public CrnrRad As String
        Public CYLnW As String
        Public BdyLnW As String
        Public XonCY As String

        Public WzrdPref As String
        Public WrtPlb As String 'write subcomponent definition
        Public plbName As String
        Public eMail As String
        Public LibDir As String
        Public LibName As String
        Public Ptype As String
        Public Decal As String
        Public EtxLyr As String

        'Data Updt
        Public CadType As String
        Public Attribs As String
        Public Attrib As String
        Public PlbFile As String
        Public Name As String
        Public AttrIncl As String
        ''' <summary>
        ''' This array has no size here, so it must be created before any element is assigned.
        ''' </summary>
        Public LayerNames() As String

        'LP All Monitor update preference
        Public PMB As String 'popup monitor box
        Public SSB As String 'use site server
        Public ADB As String

        Public AllChkOut As String
        Public LPChkOut As String
        Public MPChkOut As String

        'scripts
        Public AllOpt As String
        Public OrcPOpt As String
        Public ScrptDir As String
        Public FileCase As String
        Public Skill As String
        Public NoGraph As String
        Public SilkRefDes As String
        Public SilkType As String

        'bsta options Output files
        Public BstaOpt As String
        Public BstaAsyLbl As String

        'export pick area
        Public ExpOpt As String

        'pads opt
        Public PadsOpt As String
        Public AlphaLoc As String

        ' pascal option
        Public PascOpt As String

        ' make pstack file
        Public MakePstkFile As String

        'XCAM in case user wants it
        Public XcamOpt As String
        Public FtinFile As String
        Public CdTlAutoRn As String
        Public CdToolVer As String
        Public CdToolExp2 As String

    End Structure

End Module
