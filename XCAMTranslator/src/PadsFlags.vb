' Holds three groups of header flags for a PCB ASCII file. Each group has a Read that takes values
' from the parser's current line and a Write that puts them back as one line with fixed column
' padding. The thermal group unpacks one number into separate bit settings and packs them back,
' the plane group takes a run of keyword and Y/N tokens, and the router group keeps its number
' exactly as read. Option Compare Text makes every string comparison here ignore case, so "y",
' "all" or "Thermals" match the upper-case labels used below.
Option Compare Text

Imports XCAMDLL

Imports XCAMTranslator


''' <summary>
''' Holds the settings packed into the THERFLAGS number. BreakdownFlag and CalculateFlag must use
''' the same bit positions, or a read followed by a write changes the number.
''' </summary>
Public Class PadsThermalFlags
    ''' <summary>
    ''' The eight direction fields map to bits 0 to 7 in declaration order: through-hole round,
    ''' square, RF and OF, then the same four shapes for SMD.
    ''' </summary>
    Private ptf_ThroughHoleRoundPad As PadsThermalDirection
    Private ptf_ThroughHoleSquarePad As PadsThermalDirection
    Private ptf_ThroughHoleRFPad As PadsThermalDirection
    Private ptf_ThroughHoleOFPad As PadsThermalDirection
    Private ptf_SMDRoundPad As PadsThermalDirection
    Private ptf_SMDSquarePad As PadsThermalDirection
    Private ptf_SMDRFPad As PadsThermalDirection
    Private ptf_SMDOFPad As PadsThermalDirection
    ''' <summary>
    ''' Bit 10 of the packed number. Bits 8 and 9 sit between this field and the direction bits and
    ''' have no field.
    ''' </summary>
    Private ptf_RoutedPadThermals As Boolean
    ''' <summary>
    ''' The eight connect fields map to bits 12 to 19, in the same shape order as the direction
    ''' fields. Bit 11 is skipped.
    ''' </summary>
    Private ptf_ThroughHoleRoundPadConnect As Boolean
    Private ptf_ThroughHoleSquarePadConnect As Boolean
    Private ptf_ThroughHoleRFPadConnect As Boolean
    Private ptf_ThroughHoleOFPadConnect As Boolean
    Private ptf_SMDRoundPadConnect As Boolean
    Private ptf_SMDSquarePadConnect As Boolean
    Private ptf_SMDRFPadConnect As Boolean
    Private ptf_SMDOFPadConnect As Boolean
#Region "Property"
    Public Property ThroughHoleRoundPad() As PadsThermalDirection
        Get
            Return ptf_ThroughHoleRoundPad
        End Get
        Set(ByVal Value As PadsThermalDirection)
            ptf_ThroughHoleRoundPad = Value
        End Set
    End Property
    Public Property ThroughHoleSquarePad() As PadsThermalDirection
        Get
            Return ptf_ThroughHoleSquarePad
        End Get
        Set(ByVal Value As PadsThermalDirection)
            ptf_ThroughHoleSquarePad = Value
        End Set
    End Property
    Public Property ThroughHoleRFPad() As PadsThermalDirection
        Get
            Return ptf_ThroughHoleRFPad
        End Get
        Set(ByVal Value As PadsThermalDirection)
            ptf_ThroughHoleRFPad = Value
        End Set
    End Property
    Public Property ThroughHoleOFPad() As PadsThermalDirection
        Get
            Return ptf_ThroughHoleOFPad
        End Get
        Set(ByVal Value As PadsThermalDirection)
            ptf_ThroughHoleOFPad = Value
        End Set
    End Property
    Public Property SMDRoundPad() As PadsThermalDirection
        Get
            Return ptf_SMDRoundPad
        End Get
        Set(ByVal Value As PadsThermalDirection)
            ptf_SMDRoundPad = Value
        End Set
    End Property
    Public Property SMDSquarePad() As PadsThermalDirection
        Get
            Return ptf_SMDSquarePad
        End Get
        Set(ByVal Value As PadsThermalDirection)
            ptf_SMDSquarePad = Value
        End Set
    End Property
    Public Property SMDRFPad() As PadsThermalDirection
        Get
            Return ptf_SMDRFPad
        End Get
        Set(ByVal Value As PadsThermalDirection)
            ptf_SMDRFPad = Value
        End Set
    End Property
    Public Property SMDOFPad() As PadsThermalDirection
        Get
            Return ptf_SMDOFPad
        End Get
        Set(ByVal Value As PadsThermalDirection)
            ptf_SMDOFPad = Value
        End Set
    End Property
    Public Property RoutedPadThermals() As Boolean
        Get
            Return ptf_RoutedPadThermals
        End Get
        Set(ByVal Value As Boolean)
            ptf_RoutedPadThermals = Value
        End Set
    End Property
    Public Property ThroughHoleRoundPadConnect() As Boolean
        Get
            Return ptf_ThroughHoleRoundPadConnect
        End Get
        Set(ByVal Value As Boolean)
            ptf_ThroughHoleRoundPadConnect = Value
        End Set
    End Property
    Public Property ThroughHoleSquarePadConnect() As Boolean
        Get
            Return ptf_ThroughHoleSquarePadConnect
        End Get
        Set(ByVal Value As Boolean)
            ptf_ThroughHoleSquarePadConnect = Value
        End Set
    End Property
    Public Property ThroughHoleRFPadConnect() As Boolean
        Get
            Return ptf_ThroughHoleRFPadConnect
        End Get
        Set(ByVal Value As Boolean)
            ptf_ThroughHoleRFPadConnect = Value
        End Set
    End Property
    Public Property ThroughHoleOFPadConnect() As Boolean
        Get
            Return ptf_ThroughHoleOFPadConnect
        End Get
        Set(ByVal Value As Boolean)
            ptf_ThroughHoleOFPadConnect = Value
        End Set
    End Property
    Public Property SMDRoundPadConnect() As Boolean
        Get
            Return ptf_SMDRoundPadConnect
        End Get
        Set(ByVal Value As Boolean)
            ptf_SMDRoundPadConnect = Value
        End Set
    End Property
    Public Property SMDSquarePadConnect() As Boolean
        Get
            Return ptf_SMDSquarePadConnect
        End Get
        Set(ByVal Value As Boolean)
            ptf_SMDSquarePadConnect = Value
        End Set
    End Property
    Public Property SMDRFPadConnect() As Boolean
        Get
            Return ptf_SMDRFPadConnect
        End Get
        Set(ByVal Value As Boolean)
            ptf_SMDRFPadConnect = Value
        End Set
    End Property
    Public Property SMDOFPadConnect() As Boolean
        Get
            Return ptf_SMDOFPadConnect
        End Get
        Set(ByVal Value As Boolean)
            ptf_SMDOFPadConnect = Value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Takes the lowest bit with Mod 2 and then shifts right, so each assignment reads the next bit
    ''' up, and the order of the assignments is the bit layout. For example, 4097 (4096 + 1) sets
    ''' bit 0 for ThroughHoleRoundPad and bit 12 for ThroughHoleRoundPadConnect; every other field
    ''' gets the zero-bit result.
    ''' </summary>
    Private Sub BreakdownFlag(ByVal ThermalFlag As Long)
        ThroughHoleRoundPad = CType(CInt(ThermalFlag Mod 2 > 0), PadsThermalDirection)
        ThermalFlag >>= 1
        ThroughHoleSquarePad = CType(CInt(ThermalFlag Mod 2 > 0), PadsThermalDirection)
        ThermalFlag >>= 1
        ThroughHoleRFPad = CType(CInt(ThermalFlag Mod 2 > 0), PadsThermalDirection)
        ThermalFlag >>= 1
        ThroughHoleOFPad = CType(CInt(ThermalFlag Mod 2 > 0), PadsThermalDirection)
        ThermalFlag >>= 1
        SMDRoundPad = CType(CInt(ThermalFlag Mod 2 > 0), PadsThermalDirection)
        ThermalFlag >>= 1
        SMDSquarePad = CType(CInt(ThermalFlag Mod 2 > 0), PadsThermalDirection)
        ThermalFlag >>= 1
        SMDRFPad = CType(CInt(ThermalFlag Mod 2 > 0), PadsThermalDirection)
        ThermalFlag >>= 1
        SMDOFPad = CType(CInt(ThermalFlag Mod 2 > 0), PadsThermalDirection)
        ' This shift and the next one pass over bits 8 and 9 without storing them, so whatever
        ' they held is written back as 0 by CalculateFlag.
        ThermalFlag >>= 1
        ThermalFlag >>= 1
        ThermalFlag >>= 1
        RoutedPadThermals = ThermalFlag Mod 2 > 0
        ' Passes over bit 11 in the same way, so the next read is bit 12.
        ThermalFlag >>= 1
        ThermalFlag >>= 1
        ThroughHoleRoundPadConnect = ThermalFlag Mod 2 > 0
        ThermalFlag >>= 1
        ThroughHoleSquarePadConnect = ThermalFlag Mod 2 > 0
        ThermalFlag >>= 1
        ThroughHoleRFPadConnect = ThermalFlag Mod 2 > 0
        ThermalFlag >>= 1
        ThroughHoleOFPadConnect = ThermalFlag Mod 2 > 0
        ThermalFlag >>= 1
        SMDRoundPadConnect = ThermalFlag Mod 2 > 0
        ThermalFlag >>= 1
        SMDSquarePadConnect = ThermalFlag Mod 2 > 0
        ThermalFlag >>= 1
        SMDRFPadConnect = ThermalFlag Mod 2 > 0
        ThermalFlag >>= 1
        SMDOFPadConnect = ThermalFlag Mod 2 > 0
        ' Bits above 19 are never stored, so any set bits there are lost on a read-then-write
        ' cycle.
        ThermalFlag >>= 1
    End Sub
    ''' <summary>
    ''' Rebuilds the packed number in the reverse direction. Value carries a single set bit that
    ''' moves left one position per shift, and Counter collects it with Or when the matching setting
    ''' is on. A direction bit is set only when the property equals Orthogonal; any other direction
    ''' value leaves it at 0. For example, only ThroughHoleRoundPad Orthogonal plus
    ''' RoutedPadThermals gives 1 Or 1024 = 1025.
    ''' </summary>
    Private Function CalculateFlag() As Long
        Dim Value As Long = 1
        Dim Counter As Long = 0

        If ThroughHoleRoundPad = PadsThermalDirection.Orthogonal Then
            Counter = Counter Or Value
        End If

        Value <<= 1

        If ThroughHoleSquarePad = PadsThermalDirection.Orthogonal Then
            Counter = Counter Or Value
        End If

        Value <<= 1

        If ThroughHoleRFPad = PadsThermalDirection.Orthogonal Then
            Counter = Counter Or Value
        End If

        Value <<= 1

        If ThroughHoleOFPad = PadsThermalDirection.Orthogonal Then
            Counter = Counter Or Value
        End If

        Value <<= 1

        If SMDRoundPad = PadsThermalDirection.Orthogonal Then
            Counter = Counter Or Value
        End If

        Value <<= 1

        If SMDSquarePad = PadsThermalDirection.Orthogonal Then
            Counter = Counter Or Value
        End If

        Value <<= 1

        If SMDRFPad = PadsThermalDirection.Orthogonal Then
            Counter = Counter Or Value
        End If

        Value <<= 1

        If SMDOFPad = PadsThermalDirection.Orthogonal Then
            Counter = Counter Or Value
        End If

        ' Three shifts move Value from bit 7 to bit 10, leaving bits 8 and 9 clear to match the
        ' positions BreakdownFlag skips.
        Value <<= 1
        Value <<= 1
        Value <<= 1

        If RoutedPadThermals Then Counter = Counter Or Value

        ' Two shifts move Value from bit 10 to bit 12, leaving bit 11 clear.
        Value <<= 1
        Value <<= 1

        If ThroughHoleRoundPadConnect Then
            Counter = Counter Or Value
        End If


        Value <<= 1

        If ThroughHoleSquarePadConnect Then
            Counter = Counter Or Value
        End If

        Value <<= 1

        If ThroughHoleRFPadConnect Then
            Counter = Counter Or Value
        End If

        Value <<= 1

        If ThroughHoleOFPadConnect Then
            Counter = Counter Or Value
        End If

        Value <<= 1

        If SMDRoundPadConnect Then
            Counter = Counter Or Value
        End If

        Value <<= 1

        If SMDSquarePadConnect Then
            Counter = Counter Or Value
        End If

        Value <<= 1

        If SMDRFPadConnect Then
            Counter = Counter Or Value
        End If

        Value <<= 1

        If SMDOFPadConnect Then
            Counter = Counter Or Value
        End If

        Value <<= 1

        Return Counter
    End Function
    ''' <summary>
    ''' Expects the keyword first and the number second on the current line. The keyword token is
    ''' read into Unknown only to move past it and is then ignored. Returns True whatever number was
    ''' read.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim Unknown As String = ""
        Parser.Parse_String(MyLine, Unknown, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Dim MyFlag As Long
        Parser.Parse_Long(MyLine, MyFlag, OptionalType.NotOptionalProp)
        ' MyLine is ByRef, so after this the caller holds the following line. Any text after the
        ' number on the current line, such as the description Write appends, is dropped without
        ' being parsed.
        MyLine = Parser.ReadLine
        ' Decoding works on the local MyFlag, so it is unaffected by MyLine already having been
        ' replaced.
        BreakdownFlag(MyFlag)
        Return True
    End Function
    ''' <summary>
    ''' Writes keyword, number and description on one line. Counter tracks how many characters are
    ''' on the line so far, so Add_Space can pad to the fixed columns StartChar and ValueStartChar.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        Const StartChar As Integer = 13
        Const ValueStartChar As Integer = 28
        Dim MyFlag As Long = CalculateFlag()
        Dim Counter As Integer
        ' Counter starts at the keyword length, 9.
        Counter = "THERFLAGS".Length
        StreamWrite.Write("THERFLAGS")
        PadsAsciiHeaderSection.Add_Space(StreamWrite, Counter, StartChar)
        StreamWrite.Write(System.Convert.ToString(MyFlag))
        ' Adds the digit count of the number, for example 4 for 1025, before padding to the
        ' description column.
        Counter = Counter + System.Convert.ToString(MyFlag).Length
        PadsAsciiHeaderSection.Add_Space(StreamWrite, Counter, ValueStartChar)
        ' Read never parses this description, because it moves to the next line right after the
        ' number.
        StreamWrite.WriteLine("Copper pour thermal line flags")
    End Sub
End Class

''' <summary>
''' Holds the settings from the PLANEFLAGS line. That line is the keyword, a save-mode token, a
''' display-mode token and 18 Y/N tokens, all separated by spaces. Read and Write walk the tokens in
''' the same fixed order, and that order is the only thing linking a token to its setting.
''' </summary>
Public Class PadsPlaneFlags
    Private ppf_SaveMode As PadsSaveMode
    Private ppf_DisplayMode As PadsDisplayMode
    Private ppf_RemoveIsolatedCopper As Boolean
    Private ppf_RemoveStubViol As Boolean
    Private ppf_ShowTestPoints As Boolean
    Private ppf_LockTestPoints As Boolean
    Private ppf_HideTack As Boolean
    Private ppf_AutoThermalUpdate As Boolean
    Private ppf_AutoLinkUpdate As Boolean
    Private ppf_FloodConfirm As Boolean
    Private ppf_RelativeSize As Boolean
    Private ppf_ShowProtection As Boolean
    Private ppf_HatchReverse As Boolean
    Private ppf_RemoveUnusedPads As Boolean
    ''' <summary>
    ''' The six unnamed flags have no properties. They are kept only so that Write puts back the Y/N
    ''' values Read found in the last six positions.
    ''' </summary>
    Private ppf_Unknown1 As Boolean
    Private ppf_Unknown2 As Boolean
    Private ppf_Unknown3 As Boolean
    Private ppf_Unknown4 As Boolean
    Private ppf_Unknown5 As Boolean
    Private ppf_Unknown6 As Boolean
#Region "Property"
    Public Property SaveMode() As PadsSaveMode
        Get
            Return ppf_SaveMode
        End Get
        Set(ByVal Value As PadsSaveMode)
            ppf_SaveMode = Value
        End Set
    End Property
    Public Property DisplayMode() As PadsDisplayMode
        Get
            Return ppf_DisplayMode
        End Get
        Set(ByVal Value As PadsDisplayMode)
            ppf_DisplayMode = Value
        End Set
    End Property
    Public Property RemoveIsolatedCopper() As Boolean
        Get
            Return ppf_RemoveIsolatedCopper
        End Get
        Set(ByVal Value As Boolean)
            ppf_RemoveIsolatedCopper = Value
        End Set
    End Property
    Public Property RemoveStubViol() As Boolean
        Get
            Return ppf_RemoveStubViol
        End Get
        Set(ByVal Value As Boolean)
            ppf_RemoveStubViol = Value
        End Set
    End Property
    Public Property ShowTestPoints() As Boolean
        Get
            Return ppf_ShowTestPoints
        End Get
        Set(ByVal Value As Boolean)
            ppf_ShowTestPoints = Value
        End Set
    End Property
    Public Property LockTestPoints() As Boolean
        Get
            Return ppf_LockTestPoints
        End Get
        Set(ByVal Value As Boolean)
            ppf_LockTestPoints = Value
        End Set
    End Property
    Public Property HideTack() As Boolean
        Get
            Return ppf_HideTack
        End Get
        Set(ByVal Value As Boolean)
            ppf_HideTack = Value
        End Set
    End Property
    Public Property AutoThermalUpdate() As Boolean
        Get
            Return ppf_AutoThermalUpdate
        End Get
        Set(ByVal Value As Boolean)
            ppf_AutoThermalUpdate = Value
        End Set
    End Property
    Public Property AutoLinkUpdate() As Boolean
        Get
            Return ppf_AutoLinkUpdate
        End Get
        Set(ByVal Value As Boolean)
            ppf_AutoLinkUpdate = Value
        End Set
    End Property
    Public Property FloodConfirm() As Boolean
        Get
            Return ppf_FloodConfirm
        End Get
        Set(ByVal Value As Boolean)
            ppf_FloodConfirm = Value
        End Set
    End Property
    Public Property RelativeSize() As Boolean
        Get
            Return ppf_RelativeSize
        End Get
        Set(ByVal Value As Boolean)
            ppf_RelativeSize = Value
        End Set
    End Property
    Public Property ShowProtection() As Boolean
        Get
            Return ppf_ShowProtection
        End Get
        Set(ByVal Value As Boolean)
            ppf_ShowProtection = Value
        End Set
    End Property
    Public Property HatchReverse() As Boolean
        Get
            Return ppf_HatchReverse
        End Get
        Set(ByVal Value As Boolean)
            ppf_HatchReverse = Value
        End Set
    End Property
    Public Property RemoveUnusedPads() As Boolean
        Get
            Return ppf_RemoveUnusedPads
        End Get
        Set(ByVal Value As Boolean)
            ppf_RemoveUnusedPads = Value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Consumes exactly 20 tokens after the keyword from the current line, in the order Write
    ''' produces them. It then replaces MyLine with the next line and returns True.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim Unknown As String = ""
        ' The first call consumes the keyword and its value is overwritten at once; Unknown is
        ' reused as scratch for every later token.
        Parser.Parse_String(MyLine, Unknown, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, Unknown, StringType.NoQuotes, OptionalType.NotOptionalProp)
        ' Only ALL or OUTLINE, in any case, are accepted. Any other token throws a plain Exception
        ' before Parser.ReadLine is reached, so MyLine is not moved to the next line.
        Select Case Unknown
            Case "ALL"
                SaveMode = PadsSaveMode.All
            Case "OUTLINE"
                SaveMode = PadsSaveMode.Outline
            Case Else
                Throw New Exception
        End Select
        Parser.Parse_String(MyLine, Unknown, StringType.NoQuotes, OptionalType.NotOptionalProp)
        ' Display mode also accepts THERMALS. Any other token throws in the same way.
        Select Case Unknown
            Case "ALL"
                DisplayMode = PadsDisplayMode.All
            Case "OUTLINE"
                DisplayMode = PadsDisplayMode.Outline
            Case "THERMALS"
                DisplayMode = PadsDisplayMode.Thermals
            Case Else
                Throw New Exception
        End Select
        Parser.Parse_String(MyLine, Unknown, StringType.NoQuotes, OptionalType.NotOptionalProp)
        ' Only Y, in any case, gives True. N or any other token gives False without an error, and
        ' every Y/N flag below follows the same rule.
        If Unknown = "Y" Then
            RemoveIsolatedCopper = True
        Else : RemoveIsolatedCopper = False
        End If
        Parser.Parse_String(MyLine, Unknown, StringType.NoQuotes, OptionalType.NotOptionalProp)
        If Unknown = "Y" Then
            RemoveStubViol = True
        Else : RemoveStubViol = False
        End If
        Parser.Parse_String(MyLine, Unknown, StringType.NoQuotes, OptionalType.NotOptionalProp)
        If Unknown = "Y" Then
            ShowTestPoints = True
        Else : ShowTestPoints = False
        End If
        Parser.Parse_String(MyLine, Unknown, StringType.NoQuotes, OptionalType.NotOptionalProp)
        If Unknown = "Y" Then
            LockTestPoints = True
        Else : LockTestPoints = False
        End If
        Parser.Parse_String(MyLine, Unknown, StringType.NoQuotes, OptionalType.NotOptionalProp)
        If Unknown = "Y" Then
            HideTack = True
        Else : HideTack = False
        End If
        Parser.Parse_String(MyLine, Unknown, StringType.NoQuotes, OptionalType.NotOptionalProp)
        If Unknown = "Y" Then
            AutoThermalUpdate = True
        Else : AutoThermalUpdate = False
        End If
        Parser.Parse_String(MyLine, Unknown, StringType.NoQuotes, OptionalType.NotOptionalProp)
        If Unknown = "Y" Then
            AutoLinkUpdate = True
        Else : AutoLinkUpdate = False
        End If
        Parser.Parse_String(MyLine, Unknown, StringType.NoQuotes, OptionalType.NotOptionalProp)
        If Unknown = "Y" Then
            FloodConfirm = True
        Else : FloodConfirm = False
        End If
        Parser.Parse_String(MyLine, Unknown, StringType.NoQuotes, OptionalType.NotOptionalProp)
        If Unknown = "Y" Then
            RelativeSize = True
        Else : RelativeSize = False
        End If
        Parser.Parse_String(MyLine, Unknown, StringType.NoQuotes, OptionalType.NotOptionalProp)
        If Unknown = "Y" Then
            ShowProtection = True
        Else : ShowProtection = False
        End If
        Parser.Parse_String(MyLine, Unknown, StringType.NoQuotes, OptionalType.NotOptionalProp)
        If Unknown = "Y" Then
            HatchReverse = True
        Else : HatchReverse = False
        End If
        Parser.Parse_String(MyLine, Unknown, StringType.NoQuotes, OptionalType.NotOptionalProp)
        If Unknown = "Y" Then
            RemoveUnusedPads = True
        Else : RemoveUnusedPads = False
        End If
        ' These six tokens fill the private unnamed fields, in the same positions Write later uses
        ' for them.
        Parser.Parse_String(MyLine, Unknown, StringType.NoQuotes, OptionalType.NotOptionalProp)
        If Unknown = "Y" Then
            ppf_Unknown1 = True
        Else : ppf_Unknown1 = False
        End If
        Parser.Parse_String(MyLine, Unknown, StringType.NoQuotes, OptionalType.NotOptionalProp)
        If Unknown = "Y" Then
            ppf_Unknown2 = True
        Else : ppf_Unknown2 = False
        End If
        Parser.Parse_String(MyLine, Unknown, StringType.NoQuotes, OptionalType.NotOptionalProp)
        If Unknown = "Y" Then
            ppf_Unknown3 = True
        Else : ppf_Unknown3 = False
        End If
        Parser.Parse_String(MyLine, Unknown, StringType.NoQuotes, OptionalType.NotOptionalProp)
        If Unknown = "Y" Then
            ppf_Unknown4 = True
        Else : ppf_Unknown4 = False
        End If
        Parser.Parse_String(MyLine, Unknown, StringType.NoQuotes, OptionalType.NotOptionalProp)
        If Unknown = "Y" Then
            ppf_Unknown5 = True
        Else : ppf_Unknown5 = False
        End If
        Parser.Parse_String(MyLine, Unknown, StringType.NoQuotes, OptionalType.NotOptionalProp)
        If Unknown = "Y" Then
            ppf_Unknown6 = True
        Else : ppf_Unknown6 = False
        End If
        ' Any text after the 18th Y/N token, such as the description Write appends, is dropped
        ' here unparsed.
        MyLine = Parser.ReadLine

        Return True
    End Function
    ''' <summary>
    ''' Writes the same token order Read expects, each token preceded by one space, followed by a
    ''' fixed description.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        Dim StartChar As Integer = 13
        Dim Counter As Integer
        Counter = "PLANEFLAGS".Length
        StreamWrite.Write("PLANEFLAGS")
        ' Pads only to StartChar - 1 because a single space is written before the first value, as
        ' before every value.
        PadsAsciiHeaderSection.Add_Space(StreamWrite, Counter, StartChar - 1)
        StreamWrite.Write(" ")
        ' The words written here are the same labels Read's Select Case accepts, so the written
        ' line reads back to the same modes.
        Select Case SaveMode
            Case PadsSaveMode.All
                StreamWrite.Write("ALL")
            Case PadsSaveMode.Outline
                StreamWrite.Write("OUTLINE")
        End Select
        StreamWrite.Write(" ")
        Select Case DisplayMode
            Case PadsDisplayMode.All
                StreamWrite.Write("ALL")
            Case PadsDisplayMode.Outline
                StreamWrite.Write("OUTLINE")
            Case PadsDisplayMode.Thermals
                StreamWrite.Write("THERMALS")
        End Select
        StreamWrite.Write(" ")
        ' Each Boolean is written as Y or N, which Read turns back into True only for Y.
        If RemoveIsolatedCopper Then
            StreamWrite.Write("Y")
        Else : StreamWrite.Write("N")
        End If
        StreamWrite.Write(" ")
        If RemoveStubViol Then
            StreamWrite.Write("Y")
        Else : StreamWrite.Write("N")
        End If
        StreamWrite.Write(" ")
        If ShowTestPoints Then
            StreamWrite.Write("Y")
        Else : StreamWrite.Write("N")
        End If
        StreamWrite.Write(" ")
        If LockTestPoints Then
            StreamWrite.Write("Y")
        Else : StreamWrite.Write("N")
        End If
        StreamWrite.Write(" ")
        If HideTack Then
            StreamWrite.Write("Y")
        Else : StreamWrite.Write("N")
        End If
        StreamWrite.Write(" ")
        If AutoThermalUpdate Then
            StreamWrite.Write("Y")
        Else : StreamWrite.Write("N")
        End If
        StreamWrite.Write(" ")
        If AutoLinkUpdate Then
            StreamWrite.Write("Y")
        Else : StreamWrite.Write("N")
        End If
        StreamWrite.Write(" ")
        If FloodConfirm Then
            StreamWrite.Write("Y")
        Else : StreamWrite.Write("N")
        End If
        StreamWrite.Write(" ")
        If RelativeSize Then
            StreamWrite.Write("Y")
        Else : StreamWrite.Write("N")
        End If
        StreamWrite.Write(" ")
        If ShowProtection Then
            StreamWrite.Write("Y")
        Else : StreamWrite.Write("N")
        End If
        StreamWrite.Write(" ")
        If HatchReverse Then
            StreamWrite.Write("Y")
        Else : StreamWrite.Write("N")
        End If
        StreamWrite.Write(" ")
        If RemoveUnusedPads Then
            StreamWrite.Write("Y")
        Else : StreamWrite.Write("N")
        End If
        ' The unnamed fields are written in the same six trailing positions Read took them from,
        ' so their values survive a round trip.
        StreamWrite.Write(" ")
        If ppf_Unknown1 Then
            StreamWrite.Write("Y")
        Else : StreamWrite.Write("N")
        End If
        StreamWrite.Write(" ")
        If ppf_Unknown2 Then
            StreamWrite.Write("Y")
        Else : StreamWrite.Write("N")
        End If
        StreamWrite.Write(" ")
        If ppf_Unknown3 Then
            StreamWrite.Write("Y")
        Else : StreamWrite.Write("N")
        End If
        StreamWrite.Write(" ")
        If ppf_Unknown4 Then
            StreamWrite.Write("Y")
        Else : StreamWrite.Write("N")
        End If
        StreamWrite.Write(" ")
        If ppf_Unknown5 Then
            StreamWrite.Write("Y")
        Else : StreamWrite.Write("N")
        End If
        StreamWrite.Write(" ")
        If ppf_Unknown6 Then
            StreamWrite.Write("Y")
        Else : StreamWrite.Write("N")
        End If
        ' The leading space separates the last flag from the description. Read never parses this
        ' description.
        StreamWrite.WriteLine(" Plane and Test Points flags")
    End Sub
End Class

''' <summary>
''' Keeps the ROUTERFLAGS number as a single raw value. Read stores it and Write echoes it without
''' decoding it into the typed properties declared here.
''' </summary>
Public Class PadsRouterFlags
    Private prf_FanoutAlignment As PadsFanoutAlignment
    Private prf_FanoutDirection As PadsFanoutDirection
    Private prf_FanoutSpacing As PadsFanoutSpacing
    Private prf_FanoutAlignmentMultiRow As Boolean
    Private prf_FanoutPinsPower As Boolean
    Private prf_FanoutPinsSignal As Boolean
    Private prf_FanoutPinsUnused As Boolean
    Private prf_FanoutSharingDrilledPins As Boolean
    Private prf_FanoutSharingSMDPins As Boolean
    Private prf_FanoutSharingVias As Boolean
    Private prf_RoutingPadQualityAllowSideExit As Boolean
    Private prf_RoutingPadQualityAllowCornerExit As Boolean
    Private prf_RoutingPadQualityAllowOddExit As Boolean
    Private prf_Reserved1 As Boolean
    Private prf_FanoutLengthUnlimited As Boolean
    Private prf_Reserved2 As Byte
    Private prf_DesignLineTraceAngle As PadsDesignLineTraceAngle
    ''' <summary>
    ''' The raw number from the ROUTERFLAGS line and the only field Read and Write use. It stays 0,
    ''' the Long default, until Read runs.
    ''' </summary>
    Private prf_RouterFlag As Long
#Region "Property"
    Public Property FanoutAlignment() As PadsFanoutAlignment
        Get
            Return prf_FanoutAlignment
        End Get
        Set(ByVal Value As PadsFanoutAlignment)
            prf_FanoutAlignment = Value
        End Set
    End Property
    Public Property FanoutDirection() As PadsFanoutDirection
        Get
            Return prf_FanoutDirection
        End Get
        Set(ByVal Value As PadsFanoutDirection)
            prf_FanoutDirection = Value
        End Set
    End Property
    Public Property FanoutSpacing() As PadsFanoutSpacing
        Get
            Return prf_FanoutSpacing
        End Get
        Set(ByVal Value As PadsFanoutSpacing)
            prf_FanoutSpacing = Value
        End Set
    End Property
    Public Property FanoutAlignmentMultiRow() As Boolean
        Get
            Return prf_FanoutAlignmentMultiRow
        End Get
        Set(ByVal Value As Boolean)
            prf_FanoutAlignmentMultiRow = Value
        End Set
    End Property
    Public Property FanoutPinsPower() As Boolean
        Get
            Return prf_FanoutPinsPower
        End Get
        Set(ByVal Value As Boolean)
            prf_FanoutPinsPower = Value
        End Set
    End Property
    Public Property FanoutPinsSignal() As Boolean
        Get
            Return prf_FanoutPinsSignal
        End Get
        Set(ByVal Value As Boolean)
            prf_FanoutPinsSignal = Value
        End Set
    End Property
    Public Property FanoutPinsUnused() As Boolean
        Get
            Return prf_FanoutPinsUnused
        End Get
        Set(ByVal Value As Boolean)
            prf_FanoutPinsUnused = Value
        End Set
    End Property
    Public Property FanoutSharingDrilledPins() As Boolean
        Get
            Return prf_FanoutSharingDrilledPins
        End Get
        Set(ByVal Value As Boolean)
            prf_FanoutSharingDrilledPins = Value
        End Set
    End Property
    Public Property FanoutSharingSMDPins() As Boolean
        Get
            Return prf_FanoutSharingSMDPins
        End Get
        Set(ByVal Value As Boolean)
            prf_FanoutSharingSMDPins = Value
        End Set
    End Property
    Public Property FanoutSharingVias() As Boolean
        Get
            Return prf_FanoutSharingVias
        End Get
        Set(ByVal Value As Boolean)
            prf_FanoutSharingVias = Value
        End Set
    End Property
    Public Property RoutingPadQualityAllowSideExit() As Boolean
        Get
            Return prf_RoutingPadQualityAllowSideExit
        End Get
        Set(ByVal Value As Boolean)
            prf_RoutingPadQualityAllowSideExit = Value
        End Set
    End Property
    Public Property RoutingPadQualityAllowCornerExit() As Boolean
        Get
            Return prf_RoutingPadQualityAllowCornerExit
        End Get
        Set(ByVal Value As Boolean)
            prf_RoutingPadQualityAllowCornerExit = Value
        End Set
    End Property
    Public Property RoutingPadQualityAllowOddExit() As Boolean
        Get
            Return prf_RoutingPadQualityAllowOddExit
        End Get
        Set(ByVal Value As Boolean)
            prf_RoutingPadQualityAllowOddExit = Value
        End Set
    End Property
    Public Property Reserved1() As Boolean
        Get
            Return prf_Reserved1
        End Get
        Set(ByVal Value As Boolean)
            prf_Reserved1 = Value
        End Set
    End Property
    Public Property FanoutLengthUnlimited() As Boolean
        Get
            Return prf_FanoutLengthUnlimited
        End Get
        Set(ByVal Value As Boolean)
            prf_FanoutLengthUnlimited = Value
        End Set
    End Property
    Public Property Reserved2() As Byte
        Get
            Return prf_Reserved2
        End Get
        Set(ByVal Value As Byte)
            prf_Reserved2 = Value
        End Set
    End Property
    Public Property DesignLineTraceAngle() As PadsDesignLineTraceAngle
        Get
            Return prf_DesignLineTraceAngle
        End Get
        Set(ByVal Value As PadsDesignLineTraceAngle)
            prf_DesignLineTraceAngle = Value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Same shape as the thermal Read. The keyword token is consumed and ignored, the number goes
    ''' straight into prf_RouterFlag, and MyLine is advanced to the following line.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim Unknown As String = ""
        Parser.Parse_String(MyLine, Unknown, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_Long(MyLine, prf_RouterFlag, OptionalType.NotOptionalProp)
        MyLine = Parser.ReadLine
        Return True
    End Function
    ''' <summary>
    ''' Uses the same keyword and value columns as the thermal Write, with Counter tracking the
    ''' characters already on the line.
    ''' </summary>
    Public Function Write(ByRef StreamWrite As System.IO.StreamWriter) As Boolean
        Const StartChar As Integer = 13
        Const ValueStartChar As Integer = 28
        ' Taken directly from prf_RouterFlag, so the written number equals the one read. Setting
        ' the fanout or routing properties does not change it.
        Dim MyFlag As Long = prf_RouterFlag
        Dim Counter As Integer
        Counter = "ROUTERFLAGS".Length
        StreamWrite.Write("ROUTERFLAGS")
        PadsAsciiHeaderSection.Add_Space(StreamWrite, Counter, StartChar)
        StreamWrite.Write(System.Convert.ToString(MyFlag))
        ' Adds the digit count of the number to the keyword length, 11, before padding to the
        ' description column.
        Counter = Counter + System.Convert.ToString(MyFlag).Length
        PadsAsciiHeaderSection.Add_Space(StreamWrite, Counter, ValueStartChar)
        ' Read replaces MyLine with the next line after the number, so this description is never
        ' parsed.
        StreamWrite.WriteLine("Autorouter specific flags")
    End Function
End Class
