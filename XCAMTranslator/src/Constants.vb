' Holds the design-verification and fabrication-check settings for a PADS-style ASCII header, one
' class per record. Each class exposes independent Boolean switches, but its Read and Write touch
' only a single Long flag value, never those switches. Read takes the current line, skips the
' keyword, parses the Long into the private field, then replaces the caller's line with the next
' one from the parser. Write emits the keyword, pads to column 13, writes the Long, pads to column
' 28 and ends the line with a fixed description. Text comparisons in this file ignore case because
' of Option Compare Text.
Option Compare Text
Option Strict On
Imports Microsoft.VisualBasic
Imports System
Imports Microsoft.Win32
Imports System.IO
''' <summary>
''' Stores the VERIFYFLAGS header record. The Boolean properties are plain storage and are not
''' derived from the stored Long.
''' </summary>
Public Class PadsVerifyFlags
#Region "PRIVATE VARIABLE DECLARATIONS"
    ''' <summary>
    ''' These switches are set and read only through the properties below. Changing them does not
    ''' alter what Write emits.
    ''' </summary>
    Private pvf_ClearanceCheckingSetupNetToAll As Boolean
    Private pvf_ClearanceCheckingSetupSameNet As Boolean
    Private pvf_ClearanceCheckingSetupDrillToDrill As Boolean
    Private pvf_ClearanceCheckingSetupTraceWidth As Boolean
    Private pvf_ClearanceCheckingSetupBodyToBody As Boolean
    Private pvf_ClearanceCheckingSetupNudgeOutline As Boolean
    Private pvf_MixedPlaneSetupFullCheck As Boolean
    Private pvf_Reserved As Boolean
    Private pvf_MixedPlaneSetupSameLayerConnectivity As Boolean
    Private pvf_ClearanceCheckingSetupBoardOutline As Boolean
    Private pvf_ClearanceCheckingSetupKeepout As Boolean
    Private pvf_ClearanceCheckingSetupOffBoardText As Boolean
    Private pvf_ClearanceCheckingSetupViaAtSmd As Boolean
    Private pvf_ClearanceCheckingSetupDifferentialPairs As Boolean
    Private pvf_ClearanceCheckingSetupTraceLength As Boolean
    ''' <summary>
    ''' This is the only value that round-trips through Read and Write. As a Long it starts at 0, so
    ''' a Write with no prior Read outputs "VERIFYFLAGS", padding, then "0".
    ''' </summary>
    Private pvf_VerifyFlag As Long
#End Region
#Region "PROPERTIES"
    Public Property ClearanceCheckingSetupNetToAll() As Boolean
        Get
            Return pvf_ClearanceCheckingSetupNetToAll
        End Get
        Set(ByVal Value As Boolean)
            pvf_ClearanceCheckingSetupNetToAll = Value
        End Set
    End Property
    Public Property ClearanceCheckingSetupSameNet() As Boolean
        Get
            Return pvf_ClearanceCheckingSetupSameNet
        End Get
        Set(ByVal Value As Boolean)
            pvf_ClearanceCheckingSetupSameNet = Value
        End Set
    End Property
    Public Property ClearanceCheckingSetupDrillToDrill() As Boolean
        Get
            Return pvf_ClearanceCheckingSetupDrillToDrill
        End Get
        Set(ByVal Value As Boolean)
            pvf_ClearanceCheckingSetupDrillToDrill = Value
        End Set
    End Property
    Public Property ClearanceCheckingSetupTraceWidth() As Boolean
        Get
            Return pvf_ClearanceCheckingSetupTraceWidth
        End Get
        Set(ByVal Value As Boolean)
            pvf_ClearanceCheckingSetupTraceWidth = Value
        End Set
    End Property
    Public Property ClearanceCheckingSetupBodyToBody() As Boolean
        Get
            Return pvf_ClearanceCheckingSetupBodyToBody
        End Get
        Set(ByVal Value As Boolean)
            pvf_ClearanceCheckingSetupBodyToBody = Value
        End Set
    End Property
    Public Property ClearanceCheckingSetupNudgeOutline() As Boolean
        Get
            Return pvf_ClearanceCheckingSetupNudgeOutline
        End Get
        Set(ByVal Value As Boolean)
            pvf_ClearanceCheckingSetupNudgeOutline = Value
        End Set
    End Property
    Public Property MixedPlaneSetupFullCheck() As Boolean
        Get
            Return pvf_MixedPlaneSetupFullCheck
        End Get
        Set(ByVal Value As Boolean)
            pvf_MixedPlaneSetupFullCheck = Value
        End Set
    End Property
    Public Property Reserved() As Boolean
        Get
            Return pvf_Reserved
        End Get
        Set(ByVal Value As Boolean)
            pvf_Reserved = Value
        End Set
    End Property
    Public Property MixedPlaneSetupSameLayerConnectivity() As Boolean
        Get
            Return pvf_MixedPlaneSetupSameLayerConnectivity
        End Get
        Set(ByVal Value As Boolean)
            pvf_MixedPlaneSetupSameLayerConnectivity = Value
        End Set
    End Property
    Public Property ClearanceCheckingSetupBoardOutline() As Boolean
        Get
            Return pvf_ClearanceCheckingSetupBoardOutline
        End Get
        Set(ByVal Value As Boolean)
            pvf_ClearanceCheckingSetupBoardOutline = Value
        End Set
    End Property
    Public Property ClearanceCheckingSetupKeepout() As Boolean
        Get
            Return pvf_ClearanceCheckingSetupKeepout
        End Get
        Set(ByVal Value As Boolean)
            pvf_ClearanceCheckingSetupKeepout = Value
        End Set
    End Property
    Public Property ClearanceCheckingSetupOffBoardText() As Boolean
        Get
            Return pvf_ClearanceCheckingSetupOffBoardText
        End Get
        Set(ByVal Value As Boolean)
            pvf_ClearanceCheckingSetupOffBoardText = Value
        End Set
    End Property
    Public Property ClearanceCheckingSetupViaAtSmd() As Boolean
        Get
            Return pvf_ClearanceCheckingSetupViaAtSmd
        End Get
        Set(ByVal Value As Boolean)
            pvf_ClearanceCheckingSetupViaAtSmd = Value
        End Set
    End Property
    Public Property ClearanceCheckingSetupDifferentialPairs() As Boolean
        Get
            Return pvf_ClearanceCheckingSetupDifferentialPairs
        End Get
        Set(ByVal Value As Boolean)
            pvf_ClearanceCheckingSetupDifferentialPairs = Value
        End Set
    End Property
    Public Property ClearanceCheckingSetupTraceLength() As Boolean
        Get
            Return pvf_ClearanceCheckingSetupTraceLength
        End Get
        Set(ByVal Value As Boolean)
            pvf_ClearanceCheckingSetupTraceLength = Value
        End Set
    End Property
#End Region
#Region "READ / WRITE"
    ''' <summary>
    ''' MyLine must hold the VERIFYFLAGS line when this is called. Both tokens are parsed as not
    ''' optional. MyLine is ByRef because it is replaced with the following line, so the caller's
    ''' loop continues from the next record. The result is True on every path.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim command As String
        command = ""
        ' The keyword is parsed into a local only to move past it. It is not checked against
        ' "VERIFYFLAGS", so any leading token is accepted.
        Parser.Parse_String(MyLine, command, StringType.NoQuotes, OptionalType.NotOptionalProp)
        ' Parses the numeric token straight into the stored flag, replacing any earlier value.
        Parser.Parse_Long(MyLine, pvf_VerifyFlag, OptionalType.NotOptionalProp)
        ' Advances the shared parser, which the caller relies on for its next record.
        MyLine = Parser.ReadLine()
        Return True
    End Function
    ''' <summary>
    ''' Writes one fixed-layout line. The value column and the comment column match those used by
    ''' PadsFabCheckFlags.Write, so the two header records line up.
    ''' </summary>
    Public Function Write( _
   ByRef StreamWrite As System.IO.StreamWriter _
   ) As Boolean
        Dim CommentColumn, NewColumn As Integer
        ' Column 13 is where the value starts, and column 28 is where the trailing description
        ' starts.
        NewColumn = 13
        CommentColumn = 28
        Dim long_flag As Long
        long_flag = pvf_VerifyFlag
        Dim CurrentColumn As Integer
        ' The column count starts at 11, the length of the keyword about to be written.
        CurrentColumn = "VERIFYFLAGS".Length
        StreamWrite.Write("VERIFYFLAGS")
        ' Pads from the current column toward column 13 before the value. For example, the
        ' 11-character keyword is followed by padding up to column 13.
        PadsAsciiHeaderSection.Add_Space(StreamWrite, CurrentColumn, NewColumn)
        StreamWrite.Write(Convert.ToString(long_flag))
        ' Adds the length of the value's text to the column count. For a flag of 12345 that adds 5
        ' before padding toward column 28.
        CurrentColumn += Convert.ToString(long_flag).Length
        PadsAsciiHeaderSection.Add_Space(StreamWrite, CurrentColumn, CommentColumn)
        ' WriteLine ends the record, so the next header line starts on a new line.
        StreamWrite.WriteLine("Verify Design flags")
    End Function
#End Region
End Class
''' <summary>
''' Stores the FABCHKFLAGS header record and mirrors PadsVerifyFlags in layout and behaviour. Its
''' Boolean check switches are likewise independent of the stored Long.
''' </summary>
Public Class PadsFabCheckFlags
#Region "PRIVATE VARIABLE DECLARATIONS"
    ''' <summary>
    ''' Like the verify switches, these are reached only through the properties. Read and Write do
    ''' not use them.
    ''' </summary>
    Private pvcf_RunFabricationCheck As Boolean
    Private pvcf_CheckAcidTraps As Boolean
    Private pvcf_CheckSlivers As Boolean
    Private pvcf_CheckStarvedThermals As Boolean
    Private pvcf_CheckTracePadAndWidthSize As Boolean
    Private pvcf_CheckSilkscreenOverPads As Boolean
    Private pvcf_CheckSolderBridges As Boolean
    Private pvcf_Reserved As Boolean
    Private pvcf_CheckAnnularRing As Boolean
    Private pvcf_CheckPadToMask As Boolean
    Private pvcf_CheckDrillToMask As Boolean
    Private pvcf_CheckDrillToPad As Boolean
    ''' <summary>
    ''' This is the fabrication flag value that Read fills and Write prints. It defaults to 0 until
    ''' Read sets it.
    ''' </summary>
    Private pvcf_FabCheckFlag As Long
#End Region
#Region "PROPERTIES"

    Public Property RunFabricationCheck() As Boolean
        Get
            Return pvcf_RunFabricationCheck
        End Get
        Set(ByVal Value As Boolean)
            pvcf_RunFabricationCheck = Value
        End Set
    End Property
    Public Property CheckAcidTraps() As Boolean
        Get
            Return pvcf_CheckAcidTraps
        End Get
        Set(ByVal Value As Boolean)
            pvcf_CheckAcidTraps = Value
        End Set
    End Property
    Public Property CheckSlivers() As Boolean
        Get
            Return pvcf_CheckSlivers
        End Get
        Set(ByVal Value As Boolean)
            pvcf_CheckSlivers = Value
        End Set
    End Property
    Public Property CheckStarvedThermals() As Boolean
        Get
            Return pvcf_CheckStarvedThermals
        End Get
        Set(ByVal Value As Boolean)
            pvcf_CheckStarvedThermals = Value
        End Set
    End Property
    Public Property CheckTracePadAndWidthSize() As Boolean
        Get
            Return pvcf_CheckTracePadAndWidthSize
        End Get
        Set(ByVal Value As Boolean)
            pvcf_CheckTracePadAndWidthSize = Value
        End Set
    End Property
    Public Property CheckSilkscreenOverPads() As Boolean
        Get
            Return pvcf_CheckSilkscreenOverPads
        End Get
        Set(ByVal Value As Boolean)
            pvcf_CheckSilkscreenOverPads = Value
        End Set
    End Property
    Public Property CheckSolderBridges() As Boolean
        Get
            Return pvcf_CheckSolderBridges
        End Get
        Set(ByVal Value As Boolean)
            pvcf_CheckSolderBridges = Value
        End Set
    End Property
    Public Property Reserved() As Boolean
        Get
            Return pvcf_Reserved
        End Get
        Set(ByVal Value As Boolean)
            pvcf_Reserved = Value
        End Set
    End Property
    Public Property CheckAnnularRing() As Boolean
        Get
            Return pvcf_CheckAnnularRing
        End Get
        Set(ByVal Value As Boolean)
            pvcf_CheckAnnularRing = Value
        End Set
    End Property
    Public Property CheckPadToMask() As Boolean
        Get
            Return pvcf_CheckPadToMask
        End Get
        Set(ByVal Value As Boolean)
            pvcf_CheckPadToMask = Value
        End Set
    End Property
    Public Property CheckDrillToMask() As Boolean
        Get
            Return pvcf_CheckDrillToMask
        End Get
        Set(ByVal Value As Boolean)
            pvcf_CheckDrillToMask = Value
        End Set
    End Property
    Public Property CheckDrillToPad() As Boolean
        Get
            Return pvcf_CheckDrillToPad
        End Get
        Set(ByVal Value As Boolean)
            pvcf_CheckDrillToPad = Value
        End Set
    End Property
#End Region
#Region "READ / WRITE"
    ''' <summary>
    ''' Expects MyLine to hold the FABCHKFLAGS line. It consumes the keyword and one Long, moves
    ''' MyLine to the parser's next line and returns True unconditionally.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim command As String
        command = ""
        ' The keyword is discarded after parsing. Nothing confirms that it is "FABCHKFLAGS".
        Parser.Parse_String(MyLine, command, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_Long(MyLine, pvcf_FabCheckFlag, OptionalType.NotOptionalProp)
        ' The caller gets the next line through the ByRef MyLine argument.
        MyLine = Parser.ReadLine()
        Return True
    End Function

    ''' <summary>
    ''' Uses the same columns as the verify record, 13 for the value and 28 for the comment, so the
    ''' header lines stay aligned.
    ''' </summary>
    Public Function Write( _
   ByRef StreamWrite As System.IO.StreamWriter _
   ) As Boolean
        Dim CommentColumn, NewColumn As Integer
        NewColumn = 13
        CommentColumn = 28
        Dim long_flag As Long
        long_flag = pvcf_FabCheckFlag
        Dim CurrentColumn As Integer
        ' "FABCHKFLAGS" is also 11 characters, so padding before the value again runs from 11
        ' toward column 13.
        CurrentColumn = "FABCHKFLAGS".Length
        StreamWrite.Write("FABCHKFLAGS")
        PadsAsciiHeaderSection.Add_Space(StreamWrite, CurrentColumn, NewColumn)
        StreamWrite.Write(Convert.ToString(long_flag))
        ' Counts the printed digits. A value of 7 adds 1, so the padding before the description
        ' runs from there toward column 28.
        CurrentColumn += Convert.ToString(long_flag).Length
        PadsAsciiHeaderSection.Add_Space(StreamWrite, CurrentColumn, CommentColumn)
        ' Ends the record with its fixed description and a line break.
        StreamWrite.WriteLine("Fabrication checks flags")
    End Function
#End Region
End Class
