' Reads and writes the reuse section of a board text file. It uses a tree of PCBAtom objects that
' all share one format and one set of read, store and extract units. PadsAsciiReuseSection.Read
' walks the section line by line and starts a PadsReuse block for each line that is not a remark,
' a blank or another section header. PadsReuse.Read then handles keyword lines until it meets a
' second TYPE line or a section header. It passes NET lines to PadsReuseNet and REUSE lines to
' PadsReuseInstance. Every Read takes MyLine ByRef and returns with it holding the first line it
' did not consume, which is how control passes back up the tree. Each Write emits the same
' keywords in a fixed order, so the output can be read back.
Option Compare Text
Imports System.Windows.Forms
Imports PrilaRo
''' <summary>
''' Holds one NET line of a reuse block: the keyword, an integer merge flag and the net name.
''' </summary>
Public Class PadsReuseNet
    Inherits PCBAtom

    ''' <summary>
    ''' True only when the merge field read was exactly 1.
    ''' </summary>
    Private prn_Merge As Boolean
    Public Property Merge() As Boolean
        Get
            Return prn_Merge
        End Get
        Set(ByVal Value As Boolean)
            prn_Merge = Value
        End Set
    End Property

    Private prn_Name As String
    Public Property Name() As String
        Get
            Return prn_Name
        End Get
        Set(ByVal Value As String)
            prn_Name = Value
        End Set
    End Property

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

        Dim id As String = ""
        Dim Val As Integer = 0

        ' Option Compare Text makes the test below case-insensitive, so "net" also passes. Any
        ' other first token throws a bare exception, which PadsAsciiReuseSection.Read reports.
        Parser.Parse_String(MyLine, id, StringType.NoQuotes, OptionalType.NotOptionalProp)
        If id <> "NET" Then Throw New System.Exception
        ' The flag is folded to a Boolean, so values such as 2 or -1 read back as False and are
        ' rewritten as 0.
        Parser.Parse_Integer(MyLine, Val, OptionalType.NotOptionalProp)
        If Val = 1 Then Merge = True Else Merge = False
        ' Name is a property passed ByRef, so VB copies the parsed value back through the setter
        ' after the call returns.
        Parser.Parse_String(MyLine, Name, StringType.NoQuotes, OptionalType.NotOptionalProp)

        ' Advances the shared cursor so that PadsReuse.Read sees the following line next; it
        ' therefore does not read a line itself after this call.
        MyLine = Parser.ReadLine()

        Return True

    End Function

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        StreamWrite.Write("NET")
        ' Merge is written back as 1 or 0, the only two values Read maps from.
        If Merge Then StreamWrite.Write(" 1") Else StreamWrite.Write(" 0")
        StreamWrite.WriteLine(" " & Name)
    End Sub

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class 'PadsReuseNet



'****************************************************************************************************************
'****************************************************************************************************************
Public Class PadsReuseInstance
    Inherits PCBAtom

    ''' <summary>
    ''' The REUSE lines of a block are each read into one of these, in the field order shown by the
    ''' remark that PadsAsciiReuseSection.Write emits.
    ''' </summary>
    Private pri_Name As String
    Public Property Name() As String
        Get
            Return pri_Name
        End Get
        Set(ByVal Value As String)
            pri_Name = Value
        End Set
    End Property

    Private pri_PartNaming As PadsPartNamingType
    Public Property PartNaming() As PadsPartNamingType
        Get
            Return pri_PartNaming
        End Get
        Set(ByVal Value As PadsPartNamingType)
            pri_PartNaming = Value
        End Set
    End Property

    Private pri_PartPrefixSuffix As String
    Public Property PartPrefixSuffix() As String
        Get
            Return pri_PartPrefixSuffix
        End Get
        Set(ByVal Value As String)
            pri_PartPrefixSuffix = Value
        End Set
    End Property

    Private pri_NetNaming As PadsNetNamingType
    Public Property NetNaming() As PadsNetNamingType
        Get
            Return pri_NetNaming
        End Get
        Set(ByVal Value As PadsNetNamingType)
            pri_NetNaming = Value
        End Set
    End Property

    Private pri_NetPrefixSuffix As String
    Public Property NetPrefixSuffix() As String
        Get
            Return pri_NetPrefixSuffix
        End Get
        Set(ByVal Value As String)
            pri_NetPrefixSuffix = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept in StoreUnits. The setter converts from ReadUnits and the getter converts to
    ''' ExtractUnits, so one value reads in one unit and writes out in another.
    ''' </summary>
    Private pri_X As Double
    Public Property X() As Double
        Get
            Return ConvertUnits(pri_X, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pri_X = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    Private pri_Y As Double
    Public Property Y() As Double
        Get
            Return ConvertUnits(pri_Y, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pri_Y = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    ''' <summary>
    ''' Orientation is stored as read, with no unit conversion, unlike X and Y.
    ''' </summary>
    Private pri_Orientation As Double
    Public Property Orientation() As Double
        Get
            Return pri_Orientation
        End Get
        Set(ByVal Value As Double)
            pri_Orientation = Value
        End Set
    End Property

    Private pri_Glued As Boolean
    Public Property Glued() As Boolean
        Get
            Return pri_Glued
        End Get
        Set(ByVal Value As Boolean)
            pri_Glued = Value
        End Set
    End Property

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim id As String = ""

        ' The first token is the REUSE keyword. It is consumed here but never checked.
        Parser.Parse_String(MyLine, id, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, Name, StringType.NoQuotes, OptionalType.NotOptionalProp)

        Parser.Parse_String(MyLine, id, StringType.NoQuotes, OptionalType.NotOptionalProp)
        ' Comparison is case-insensitive under Option Compare Text. An unknown token leaves
        ' PartNaming at its current value, the enum default on a new instance, and does not throw.
        Select Case id
            Case "PREFIX"
                PartNaming = PadsPartNamingType.Prefix
            Case "SUFFIX"
                PartNaming = PadsPartNamingType.Suffix
            Case "NEXT"
                PartNaming = PadsPartNamingType.myNext
            Case "START"
                PartNaming = PadsPartNamingType.Start
            Case "INCREMENT"
                PartNaming = PadsPartNamingType.Increment
            Case "NUM"
                PartNaming = PadsPartNamingType.Num
        End Select
        ' This parses as (PartNaming = Prefix) = True. Only PREFIX and SUFFIX carry an extra text
        ' token, so for START, NEXT, INCREMENT or NUM the next token is the net naming keyword.
        If PartNaming = PadsPartNamingType.Prefix = True Or PartNaming = PadsPartNamingType.Suffix = True Then
            Parser.Parse_String(MyLine, PartPrefixSuffix, StringType.NoQuotes, OptionalType.NotOptionalProp)
        End If

        Parser.Parse_String(MyLine, id, StringType.NoQuotes, OptionalType.NotOptionalProp)
        ' Only PREFIX and SUFFIX are recognised; any other token leaves NetNaming unchanged.
        Select Case id
            Case "PREFIX"
                NetNaming = PadsNetNamingType.Prefix
            Case "SUFFIX"
                NetNaming = PadsNetNamingType.Suffix
        End Select
        ' Unlike the part field, a net prefix or suffix token is always consumed, whatever the net
        ' naming keyword was.
        Parser.Parse_String(MyLine, NetPrefixSuffix, StringType.NoQuotes, OptionalType.NotOptionalProp)
        ' Passing the X property ByRef makes VB call the getter first and then the setter with the
        ' parsed number. The number is therefore taken as ReadUnits and converted to StoreUnits.
        Parser.Parse_Double(MyLine, X, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Y, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Orientation, OptionalType.NotOptionalProp)

        ' The glued flag must be Y or N, compared without case; anything else throws.
        Parser.Parse_String(MyLine, id, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Select Case id
            Case "Y"
                Glued = True
            Case "N"
                Glued = False
            Case Else
                Throw New System.Exception
        End Select

        MyLine = Parser.ReadLine()

        Return True
    End Function

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        StreamWrite.Write("REUSE ")
        StreamWrite.Write(Name & " ")
        Select Case PartNaming
            Case PadsPartNamingType.Prefix
                StreamWrite.Write("PREFIX")
            Case PadsPartNamingType.Suffix
                StreamWrite.Write("SUFFIX")
            Case PadsPartNamingType.Increment
                StreamWrite.Write("INCREMENT")
            Case PadsPartNamingType.myNext
                StreamWrite.Write("NEXT")
            Case PadsPartNamingType.Start
                StreamWrite.Write("START")
            Case PadsPartNamingType.Num
                StreamWrite.Write("NUM")
        End Select
        ' Comparing a string with Nothing in VB treats Nothing as empty. A null or empty prefix is
        ' therefore skipped, which matches Read only filling this field for PREFIX or SUFFIX.
        If PartPrefixSuffix <> Nothing Then StreamWrite.Write(" " & PartPrefixSuffix)
        Select Case NetNaming
            Case PadsNetNamingType.Prefix
                StreamWrite.Write(" PREFIX")
            Case PadsNetNamingType.Suffix
                StreamWrite.Write(" SUFFIX")
        End Select
        ' The same Nothing-as-empty rule means a missing net prefix or suffix writes nothing,
        ' leaving one token fewer than Read expects.
        If NetPrefixSuffix <> Nothing Then StreamWrite.Write(" " & NetPrefixSuffix)
        ' X and Y are read through their getters, so the numbers written are in ExtractUnits.
        StreamWrite.Write(" " & Convert.ToString(X))
        StreamWrite.Write(" " & Convert.ToString(Y))
        StreamWrite.Write(" " & Convert.ToString(Orientation))
        ' WriteLine ends the record here, so each instance always occupies exactly one line.
        If Glued Then StreamWrite.WriteLine(" Y") Else StreamWrite.WriteLine(" N")
    End Sub

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class 'PadsReuseInstance


'****************************************************************************************************************
'****************************************************************************************************************
    Public Class PadsReuse
    Inherits PCBAtom


    ''' <summary>
    ''' The block type. Read treats a non-empty value as the sign that a later TYPE line belongs to
    ''' the next block.
    ''' </summary>
    Private pr_Type As String
    Public Property Type() As String
        Get
            Return pr_Type
        End Get
        Set(ByVal Value As String)
            pr_Type = Value
        End Set
    End Property

    ''' <summary>
    ''' Parsed as a Long from the TIMESTAMP line and written back through Convert.ToString with no
    ''' change.
    ''' </summary>
    Private pr_Timestamp As Long
    Public Property Timestamp() As Long
        Get
            Return pr_Timestamp
        End Get
        Set(ByVal Value As Long)
            pr_Timestamp = Value
        End Set
    End Property

    Private pr_PartNaming As PadsPartNamingType
    Public Property PartNaming() As PadsPartNamingType
        Get
            Return pr_PartNaming
        End Get
        Set(ByVal Value As PadsPartNamingType)
            pr_PartNaming = Value
        End Set
    End Property

    ''' <summary>
    ''' Lists stay Nothing until the first Add call creates them. The Num_ functions return 0 in
    ''' that case, and Write skips a list that is Nothing.
    ''' </summary>
    Private pr_PartNames As List(Of String)
    Public Property PartNames() As List(Of String)
        Get
            Return pr_PartNames
        End Get
        Set(ByVal Value As List(Of String))
            pr_PartNames = Value
        End Set
    End Property

    Private pr_NetNaming As PadsNetNamingType
    Public Property NetNaming() As PadsNetNamingType
        Get
            Return pr_NetNaming
        End Get
        Set(ByVal Value As PadsNetNamingType)
            pr_NetNaming = Value
        End Set
    End Property

    Private pr_Nets As List(Of PadsReuseNet)
    Public Property Nets() As List(Of PadsReuseNet)
        Get
            Return pr_Nets
        End Get
        Set(ByVal Value As List(Of PadsReuseNet))
            pr_Nets = Value
        End Set
    End Property

    Private pr_ReuseInstances As List(Of PadsReuseInstance)
    Public Property ReuseInstances() As List(Of PadsReuseInstance)
        Get
            Return pr_ReuseInstances
        End Get
        Set(ByVal Value As List(Of PadsReuseInstance))
            pr_ReuseInstances = Value
        End Set
    End Property

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Function Num_PartNames() As Integer
        Num_PartNames = 0
        If PartNames IsNot Nothing Then
            Num_PartNames = PartNames.Count
        End If
    End Function

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Function Num_Nets() As Integer
        Num_Nets = 0
        If Nets IsNot Nothing Then
            Num_Nets = Nets.Count
        End If
    End Function

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Function Num_ReuseInstances() As Integer
        Num_ReuseInstances = 0
        If ReuseInstances IsNot Nothing Then
            Num_ReuseInstances = ReuseInstances.Count
        End If
    End Function


    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Sub Add_PartName(ByVal PartName As String)
        If PartNames Is Nothing Then
            PartNames = New List(Of String)
        End If
        PartNames.Add(PartName)
    End Sub

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Sub Add(ByVal ReuseNet As PadsReuseNet)
        If Nets Is Nothing Then
            Nets = New List(Of PadsReuseNet)
        End If
        Nets.Add(ReuseNet)
    End Sub

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Sub Add(ByVal ReuseInstance As PadsReuseInstance)
        If ReuseInstances Is Nothing Then
            ReuseInstances = New List(Of PadsReuseInstance)
        End If
        ReuseInstances.Add(ReuseInstance)
    End Sub

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim Name As String = ""
        Dim Done As Boolean = False

        ' Each branch below either consumes the line with ReadLine, hands it to a child Read that
        ' advances it, or returns. Without that, the loop would spin on the same line.
        While Done = False And Parser.EndOfStream = False

            Parser.Eat_White_Space(MyLine)

            If MyLine.StartsWith("*REMARK*") Then
                MyLine = Parser.ReadLine()
            ElseIf MyLine.StartsWith("TYPE") Then
                ' Type = Nothing is also true for an empty string. The first TYPE line names this
                ' block; a later one starts the next block.
                If Type = Nothing Then
                    ' The first parse consumes the TYPE keyword into the scratch Name; the second
                    ' takes the type itself.
                    Parser.Parse_String(MyLine, Name, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, Type, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine()
                Else
                    ' Returning without ReadLine leaves the second TYPE line in MyLine.
                    ' PadsAsciiReuseSection.Read then starts a new PadsReuse on it.
                    Done = True
                    Return True
                End If
            ElseIf MyLine.StartsWith("*PCB*") Or _
                MyLine.StartsWith("*CLUSTER*") Or _
                MyLine.StartsWith("*GET*") Or _
                MyLine.StartsWith("*JUMPER*") Or _
                MyLine.StartsWith("*LINES*") Or _
                MyLine.StartsWith("*MISC*") Or _
                MyLine.StartsWith("*NET*") Or _
                MyLine.StartsWith("*PART*") Or _
                MyLine.StartsWith("*PARTDECAL*") Or _
                MyLine.StartsWith("*PARTTYPE*") Or _
                MyLine.StartsWith("*POUR*") Or _
                MyLine.StartsWith("*ROUTE*") Or _
                MyLine.StartsWith("*TESTPOINT*") Or _
                MyLine.StartsWith("*VIA*") Or _
                MyLine.StartsWith("*TEXT*") Or _
                MyLine.StartsWith("*CONNECTION*") Or _
                MyLine.StartsWith("*CONN*") Or _
                MyLine.StartsWith("*END*") Or _
                MyLine.StartsWith("TYPE") Then
                ' Section headers end the block without being consumed, so the section reader can
                ' see them and stop.
                Done = True
                Return True
            ElseIf MyLine = "" Then
                MyLine = Parser.ReadLine()
            ElseIf MyLine.StartsWith("TIMESTAMP") Then
                ' The keyword goes into the scratch Name and is discarded; the number follows.
                Parser.Parse_String(MyLine, Name, StringType.NoQuotes, OptionalType.NotOptionalProp)
                Parser.Parse_Long(MyLine, Timestamp, OptionalType.NotOptionalProp)
                MyLine = Parser.ReadLine()
            ElseIf MyLine.StartsWith("PART_NAMING") Then
                Parser.Parse_String(MyLine, Name, StringType.NoQuotes, OptionalType.NotOptionalProp)
                Parser.Parse_String(MyLine, Name, StringType.NoQuotes, OptionalType.NotOptionalProp)
                ' For example, "PART_NAMING SUFFIX" gives Name = "SUFFIX" after the second parse,
                ' so Suffix is chosen. Unknown values leave PartNaming unchanged.
                Select Case Name
                    Case "PREFIX"
                        PartNaming = PadsPartNamingType.Prefix
                    Case "SUFFIX"
                        PartNaming = PadsPartNamingType.Suffix
                    Case "NEXT"
                        PartNaming = PadsPartNamingType.myNext
                    Case "START"
                        PartNaming = PadsPartNamingType.Start
                    Case "INCREMENT"
                        PartNaming = PadsPartNamingType.Increment
                    Case "NUM"
                        PartNaming = PadsPartNamingType.Num
                End Select
                MyLine = Parser.ReadLine()
            ElseIf MyLine.StartsWith("PART") Then
                ' Keyword, then the part name. Names are appended in file order and duplicates are
                ' kept.
                Parser.Parse_String(MyLine, Name, StringType.NoQuotes, OptionalType.NotOptionalProp)
                Parser.Parse_String(MyLine, Name, StringType.NoQuotes, OptionalType.NotOptionalProp)
                Add_PartName(Name)
                MyLine = Parser.ReadLine()
            ElseIf MyLine.StartsWith("NET_NAMING") Then
                Parser.Parse_String(MyLine, Name, StringType.NoQuotes, OptionalType.NotOptionalProp)
                Parser.Parse_String(MyLine, Name, StringType.NoQuotes, OptionalType.NotOptionalProp)
                Select Case Name
                    Case "PREFIX"
                        NetNaming = PadsNetNamingType.Prefix
                    Case "SUFFIX"
                        NetNaming = PadsNetNamingType.Suffix
                End Select
                MyLine = Parser.ReadLine()
            ElseIf MyLine.StartsWith("NET") Then
                ' The child gets this block's format and units so that its conversions match those
                ' of its parent.
                Dim Net As New PadsReuseNet(Format, ReadUnits, StoreUnits, ExtractUnits)
                ' The child's Read advances MyLine itself, so no ReadLine is needed here.
                Net.Read(MyLine, Parser)
                Add(Net)
            ElseIf MyLine.StartsWith("REUSE") Then
                ' The same cursor contract applies: PadsReuseInstance.Read consumes the REUSE line
                ' and leaves the next one in MyLine.
                Dim Instance As New PadsReuseInstance(Format, ReadUnits, StoreUnits, ExtractUnits)
                Instance.Read(MyLine, Parser)
                Add(Instance)
            Else 'This should never be true.
                ' Any unrecognised keyword aborts the read; PadsAsciiReuseSection.Read catches it,
                ' reports it and rethrows.
                Throw New System.Exception
            End If

        End While

        Return True

    End Function

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        ' Fields are written in the same order as the remark lines that
        ' PadsAsciiReuseSection.Write puts ahead of the blocks.
        StreamWrite.Write("TYPE ")
        StreamWrite.WriteLine(Type)

        StreamWrite.Write("TIMESTAMP ")
        StreamWrite.WriteLine(Convert.ToString(Timestamp))

        StreamWrite.Write("PART_NAMING ")
        Select Case PartNaming
            Case PadsPartNamingType.Increment
                StreamWrite.WriteLine("INCREMENT")
            Case PadsPartNamingType.myNext
                StreamWrite.WriteLine("NEXT")
            Case PadsPartNamingType.Num
                StreamWrite.WriteLine("NUM")
            Case PadsPartNamingType.Prefix
                StreamWrite.WriteLine("PREFIX")
            Case PadsPartNamingType.Suffix
                StreamWrite.WriteLine("SUFFIX")
            Case PadsPartNamingType.Start
                StreamWrite.WriteLine("START")
        End Select

        Dim PartName As String
        ' Each stored part name becomes its own PART line, which Read turns back into one
        ' Add_PartName call.
        If PartNames IsNot Nothing Then
            For Each PartName In PartNames
                StreamWrite.WriteLine("PART " & PartName)
            Next PartName
        End If

        StreamWrite.Write("NET_NAMING " )
        Select Case NetNaming
            Case PadsNetNamingType.Prefix
                StreamWrite.WriteLine("PREFIX")
            Case PadsNetNamingType.Suffix
                StreamWrite.WriteLine("SUFFIX")
        End Select

        ' Nets are written before instances. Read accepts either in any order, because it
        ' dispatches on each line's keyword.
        Dim Net As PadsReuseNet
        If Nets IsNot Nothing Then
            For Each Net In Nets
                Net.Write(StreamWrite)
            Next Net
        End If

        Dim Reuse As PadsReuseInstance
        If ReuseInstances IsNot Nothing Then
            For Each Reuse In ReuseInstances
                Reuse.Write(StreamWrite)
            Next Reuse
        End If

        ' The trailing blank line separates blocks; both readers skip blank lines.
        StreamWrite.WriteLine()

    End Sub

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class 'PadsReuse

'****************************************************************************************************************
'****************************************************************************************************************
    Public Class PadsAsciiReuseSection
    Inherits PCBAtom

    ''' <summary>
    ''' Holds one PadsReuse per block found, in file order. It stays Nothing until the first Add.
    ''' </summary>
    Private pars_Reuses As List(Of PadsReuse)
    Public Property Reuses() As List(Of PadsReuse)
        Get
            Return pars_Reuses
        End Get
        Set(ByVal Value As List(Of PadsReuse))
            pars_Reuses = Value
        End Set
    End Property

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Function Num_Reuses() As Integer
        Num_Reuses = 0
        If Reuses IsNot Nothing Then
            Num_Reuses = Reuses.Count
        End If
    End Function

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Sub Add(ByVal Reuse As PadsReuse)
        If Reuses Is Nothing Then
            Reuses = New List(Of PadsReuse)
        End If
        Reuses.Add(Reuse)
    End Sub


    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

        Dim myErrorCodes As ErrorCodes
        Dim Done As Boolean = False
        Dim reuse As PadsReuse = Nothing

        Try

            ' The only code ever set, so any failure below is reported as a text read error.
            myErrorCodes = ErrorCodes.TextReadError

            ' The incoming MyLine is replaced without being examined. Write puts the *REUSE*
            ' header first, so on a file it wrote this steps past that header.
            MyLine = Parser.ReadLine()

            While Done = False And Parser.EndOfStream = False

                Parser.Eat_White_Space(MyLine)

                If MyLine.StartsWith("*REMARK*") Then
                    MyLine = Parser.ReadLine()
                ElseIf MyLine.StartsWith("*PCB*") Or _
                    MyLine.StartsWith("*CLUSTER*") Or _
                    MyLine.StartsWith("*GET*") Or _
                    MyLine.StartsWith("*JUMPER*") Or _
                    MyLine.StartsWith("*LINES*") Or _
                    MyLine.StartsWith("*MISC*") Or _
                    MyLine.StartsWith("*NET*") Or _
                    MyLine.StartsWith("*PART*") Or _
                    MyLine.StartsWith("*PARTDECAL*") Or _
                    MyLine.StartsWith("*PARTTYPE*") Or _
                    MyLine.StartsWith("*POUR*") Or _
                    MyLine.StartsWith("*ROUTE*") Or _
                    MyLine.StartsWith("*TESTPOINT*") Or _
                    MyLine.StartsWith("*VIA*") Or _
                    MyLine.StartsWith("*TEXT*") Or _
                    MyLine.StartsWith("*CONNECTION*") Or _
                    MyLine.StartsWith("*CONN*") Or _
                    MyLine.StartsWith("*END*") Then
                    ' The header is left in MyLine so that the caller can dispatch the next
                    ' section from it.
                    Done = True
                    Return True
                ElseIf MyLine = "" Then
                    MyLine = Parser.ReadLine()
                Else

                    ' Any other line opens a block. PadsReuse.Read consumes lines until a second
                    ' TYPE line or a header, then control returns here with MyLine on that line.
                    reuse = New PadsReuse(Format, ReadUnits, StoreUnits, ExtractUnits)
                    reuse.Read(MyLine, Parser)
                    Add(reuse)

                End If

                ' Lets the Windows Forms message loop run between lines so that the interface
                ' keeps responding during long reads.
                Application.DoEvents()
            End While

        Catch ThreadEx As System.Threading.ThreadAbortException
            Throw ThreadEx
        Catch e As Exception
            ' Reports the failure with the section name "Reuse", then rethrows so that the caller
            ' also sees the exception.
            PCBFunctions.ProcessErrorCode(myErrorCodes, "PADS Reader/Writer V1.0", "Reuse")
            Throw
        End Try

        Return True

    End Function

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        Dim Sign As PadsReuse

        ' A blank line follows the header; the reader skips it, like any blank line.
        StreamWrite.WriteLine("*REUSE*")
        StreamWrite.WriteLine()

        ' These remark lines describe the field layout. Read skips any line starting with
        ' *REMARK*, so they do not affect reading back.
        StreamWrite.WriteLine("*REMARK* TYPE TYPENAME")
        StreamWrite.WriteLine("*REMARK* TIMESTAMP SECONDS")
        StreamWrite.WriteLine("*REMARK* PART NAMING PARTNAMING")
        StreamWrite.WriteLine("*REMARK* PART NAME")
        StreamWrite.WriteLine("*REMARK* NET NAMING NETNAMING")
        StreamWrite.WriteLine("*REMARK* NET MERGE NAME")
        StreamWrite.WriteLine("*REMARK* REUSE INSTANCENM PARTNAMING NETNAMING X Y ORI GLUED")
        StreamWrite.WriteLine()

        ' Each block writes its own TYPE line, which is how Read later splits the blocks apart
        ' again.
        If Reuses IsNot Nothing Then
            For Each Sign In Reuses
                Sign.Write(StreamWrite)
            Next Sign
        End If

        ' Ends the section with a blank line after the last block's own blank line.
        StreamWrite.WriteLine()

    End Sub

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class 'PadsAsciiReuseSection
