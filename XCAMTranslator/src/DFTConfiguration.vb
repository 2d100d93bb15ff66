' Reads and writes design-for-test settings and a table of layer color numbers as brace-delimited
' keyword blocks in a text layout file. PadsDFTConfiguration is the entry point. Its Read walks
' the outer block and hands each nested header line to a new child object. That child's own Read
' consumes lines through its closing brace and one line beyond, so MyLine already holds the next
' header when control returns. Each Write emits the keywords back in a fixed order, so a round
' trip regroups entries by key. Under Option Compare Text, the = tests against "YES" and "METRIC"
' ignore case, but the String.StartsWith keyword tests still match case exactly.
Option Compare Text
Imports System
Imports System.Collections.Generic
Imports PrilaRo
Imports System.IO
Public Class PadsDIFFile
    Inherits PCBAtom
    Private pdf_ViaPrefix As String
    ''' <summary>
    ''' These lists stay Nothing until the first Add_ call or a setter assigns one; Num_ functions
    ''' and Write treat Nothing as an empty list.
    ''' </summary>
    Private pdf_TPPartTypes As List(Of String)
    Private pdf_TPPrefixs As List(Of String)
    Private pdf_THPartTypes As List(Of String)
    Private pdf_THPrefixs As List(Of String)
    Private pdf_NCNet As String
    Private pdf_IncludeTP As Boolean

    Public Property ViaPrefix() As String
        Get
            Return Me.pdf_ViaPrefix
        End Get
        Set(ByVal Value As String)
            Me.pdf_ViaPrefix = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the caller's list reference, not a copy, so later Add_TPPartType calls
    ''' append into that same list object.
    ''' </summary>
    Public Property TPPartTypes() As List(Of String)
        Get
            Return Me.pdf_TPPartTypes
        End Get
        Set(ByVal Value As List(Of String))
            Me.pdf_TPPartTypes = Value
        End Set
    End Property

    Public Property TPPrefixs() As List(Of String)
        Get
            Return Me.pdf_TPPrefixs
        End Get
        Set(ByVal Value As List(Of String))
            Me.pdf_TPPrefixs = Value
        End Set
    End Property

    Public Property THPartTypes() As List(Of String)
        Get
            Return Me.pdf_THPartTypes
        End Get
        Set(ByVal Value As List(Of String))
            Me.pdf_THPartTypes = Value
        End Set
    End Property

    Public Property THPrefixs() As List(Of String)
        Get
            Return Me.pdf_THPrefixs
        End Get
        Set(ByVal Value As List(Of String))
            Me.pdf_THPrefixs = Value
        End Set
    End Property

    Public Property NCNet() As String
        Get
            Return Me.pdf_NCNet
        End Get
        Set(ByVal Value As String)
            Me.pdf_NCNet = Value
        End Set
    End Property

    Public Property IncludeTP() As Boolean
        Get
            Return Me.pdf_IncludeTP
        End Get
        Set(ByVal Value As Boolean)
            Me.pdf_IncludeTP = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns 0 instead of throwing when the list was never created; for example, after reading a
    ''' block that holds only VIA_PREFIX, all four Num_ counts are 0.
    ''' </summary>
    Public Function Num_TPPartTypes() As Integer
        Dim Count As Integer = 0

        If Not TPPartTypes Is Nothing Then
            Count = TPPartTypes.Count
        End If

        Return Count
    End Function

    Public Function Num_TPPrefixs() As Integer
        Dim Count As Integer = 0

        If Not TPPrefixs Is Nothing Then
            Count = TPPrefixs.Count
        End If

        Return Count
    End Function

    Public Function Num_THPartTypes() As Integer
        Dim Count As Integer = 0

        If Not THPartTypes Is Nothing Then
            Count = THPartTypes.Count
        End If

        Return Count
    End Function

    Public Function Num_THPrefixs() As Integer
        Dim Count As Integer = 0

        If Not THPrefixs Is Nothing Then
            Count = THPrefixs.Count
        End If

        Return Count
    End Function

    ''' <summary>
    ''' Creates the list on first use, then appends without checking for duplicates, so a part type
    ''' read twice is stored twice and written twice.
    ''' </summary>
    Public Sub Add_TPPartType(ByVal TPPartType As String)
        If pdf_TPPartTypes Is Nothing Then
            pdf_TPPartTypes = New List(Of String)
        End If

        pdf_TPPartTypes.Add(TPPartType)
    End Sub

    Public Sub Add_TPPrefix(ByVal TPPrefix As String)
        If pdf_TPPrefixs Is Nothing Then
            pdf_TPPrefixs = New List(Of String)
        End If

        pdf_TPPrefixs.Add(TPPrefix)
    End Sub

    Public Sub Add_THPartType(ByVal THPartType As String)
        If pdf_THPartTypes Is Nothing Then
            pdf_THPartTypes = New List(Of String)
        End If

        pdf_THPartTypes.Add(THPartType)
    End Sub

    Public Sub Add_THPrefix(ByVal THPrefix As String)
        If pdf_THPrefixs Is Nothing Then
            pdf_THPrefixs = New List(Of String)
        End If

        pdf_THPrefixs.Add(THPrefix)
    End Sub

    ''' <summary>
    ''' On entry MyLine holds the DIF_FILE header the caller already matched; it is overwritten at
    ''' once without being checked. A bare Exception is raised if the next line is not "{". Every
    ''' path that does not throw returns True and leaves MyLine on the line after "}".
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        ' Scratch target: it takes the leading keyword token and, for list and flag keys, also the
        ' value from the second parse call.
        Dim Str As String = ""

        MyLine = Parser.ReadLine()
        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine()
            While Not MyLine.StartsWith("}")
                ' Keys are matched by prefix in the order tested, and a line matching none of them
                ' is skipped. A new key that begins with an existing key's text would have to be
                ' tested before it.
                If MyLine.StartsWith("VIA_PREFIX") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' The first call consumes the keyword into Str, which is ignored. This call
                    ' parses the value into ViaPrefix: a property passed ByRef is copied into a
                    ' temporary and written back through the setter after the call.
                    Parser.Parse_String(MyLine, Me.ViaPrefix, StringType.NoQuotes, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("TP_PART_TYPE") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Str now holds the value from the second call, not the keyword, because the
                    ' second call overwrote it.
                    Me.Add_TPPartType(Str)
                ElseIf MyLine.StartsWith("TP_PREFIX") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Me.Add_TPPrefix(Str)
                ElseIf MyLine.StartsWith("TH_PART_TYPE") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Me.Add_THPartType(Str)
                ElseIf MyLine.StartsWith("TH_PREFIX") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Me.Add_THPrefix(Str)
                ElseIf MyLine.StartsWith("NC_NET") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, Me.NCNet, StringType.NoQuotes, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("INCLUDE_TP") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Under Option Compare Text "yes" and "Yes" also give True. "NO" or any other
                    ' word gives False. If the key is absent, IncludeTP keeps its prior value,
                    ' which is False on a new object.
                    If Str = "YES" Then
                        Me.IncludeTP = True
                    Else
                        Me.IncludeTP = False
                    End If
                End If

                ' This is the only line advance inside the loop, so no branch reads lines itself;
                ' a branch that did would skip the following key.
                MyLine = Parser.ReadLine()
            End While
        Else
            Throw New Exception()
        End If

        ' Steps past "}" so the caller receives the next line already read;
        ' PadsDFTConfiguration.Read relies on this and does not read again after a child Read.
        MyLine = Parser.ReadLine()

        Return True
    End Function

    ''' <summary>
    ''' VIA_PREFIX, NC_NET and INCLUDE_TP are always written; list entries go one per line, and a
    ''' Nothing list writes nothing. For example, TPPrefixs {"TP","T"} produces "TP_PREFIX TP" then
    ''' "TP_PREFIX T".
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As StreamWriter)
        ' This header text is what PadsDFTConfiguration.Read matches with StartsWith("DIF_FILE")
        ' before calling Read.
        StreamWrite.WriteLine("DIF_FILE PARENT")
        StreamWrite.WriteLine("{")

        StreamWrite.Write("VIA_PREFIX ")
        ' A Nothing ViaPrefix writes only the line terminator, leaving "VIA_PREFIX " with an empty
        ' value.
        StreamWrite.WriteLine(Me.ViaPrefix)

        If Not Me.TPPartTypes Is Nothing Then
            For Each TPPartType As String In Me.TPPartTypes
                StreamWrite.Write("TP_PART_TYPE ")
                StreamWrite.WriteLine(TPPartType)
            Next
        End If
        If Not Me.TPPrefixs Is Nothing Then
            For Each TPPrefix As String In Me.TPPrefixs
                StreamWrite.Write("TP_PREFIX ")
                StreamWrite.WriteLine(TPPrefix)
            Next
        End If

        If Not Me.THPartTypes Is Nothing Then
            For Each THPartType As String In Me.THPartTypes
                StreamWrite.Write("TH_PART_TYPE ")
                StreamWrite.WriteLine(THPartType)
            Next
        End If
        If Not Me.THPrefixs Is Nothing Then
            For Each THPrefix As String In Me.THPrefixs
                StreamWrite.Write("TH_PREFIX ")
                StreamWrite.WriteLine(THPrefix)
            Next
        End If

        StreamWrite.Write("NC_NET ")
        StreamWrite.WriteLine(Me.NCNet)

        StreamWrite.Write("INCLUDE_TP ")
        ' The flag is always written in upper case, whatever case the input used.
        If Me.IncludeTP = True Then
            StreamWrite.Write("YES")
        Else
            StreamWrite.Write("NO")
        End If
        ' Closes the INCLUDE_TP line, since YES or NO was written with Write rather than
        ' WriteLine.
        StreamWrite.WriteLine()

        StreamWrite.WriteLine("}")
    End Sub

    ''' <summary>
    ''' Passes the format and the three unit settings to PCBAtom; all four lists remain Nothing
    ''' until filled.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, _
                   ByVal rUnits As Units, _
                   ByVal sUnits As Units, _
                   ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
''' <summary>
''' Holds the RETURN_OPTIONS block: three YES/NO flags and two free-text values. It is read and
''' written with the same brace protocol as PadsDIFFile.
''' </summary>
Public Class PadsReturnOptions
    Inherits PCBAtom

    Private pro_AutoReturn As Boolean
    Private pro_AddTPViasOnReturn As Boolean
    Private pro_AddMultipleForPowerNet As Boolean
    Private pro_TPViaType As String
    Private pro_PPCBNotConnectedNetName As String

    Public Property AutoReturn() As Boolean
        Get
            Return Me.pro_AutoReturn
        End Get
        Set(ByVal Value As Boolean)
            Me.pro_AutoReturn = Value
        End Set
    End Property

    Public Property AddTPViasOnReturn() As Boolean
        Get
            Return Me.pro_AddTPViasOnReturn
        End Get
        Set(ByVal Value As Boolean)
            Me.pro_AddTPViasOnReturn = Value
        End Set
    End Property

    Public Property AddMultipleForPowerNet() As Boolean
        Get
            Return Me.pro_AddMultipleForPowerNet
        End Get
        Set(ByVal Value As Boolean)
            Me.pro_AddMultipleForPowerNet = Value
        End Set
    End Property

    Public Property TPViaType() As String
        Get
            Return Me.pro_TPViaType
        End Get
        Set(ByVal Value As String)
            Me.pro_TPViaType = Value
        End Set
    End Property

    Public Property PPCBNotConnectedNetName() As String
        Get
            Return Me.pro_PPCBNotConnectedNetName
        End Get
        Set(ByVal Value As String)
            Me.pro_PPCBNotConnectedNetName = Value
        End Set
    End Property

    ''' <summary>
    ''' Same contract as PadsDIFFile.Read: MyLine starts on the header, "{" must follow or an
    ''' Exception is thrown, and MyLine ends on the line after "}". Flags not present stay False on
    ''' a new object.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim Str As String = ""

        MyLine = Parser.ReadLine()
        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine()
            While Not MyLine.StartsWith("}")
                If MyLine.StartsWith("AUTO_RETURN") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Case-insensitive here under Option Compare Text; any value other than a form
                    ' of YES gives False.
                    If Str = "YES" Then
                        Me.AutoReturn = True
                    Else
                        Me.AutoReturn = False
                    End If
                ElseIf MyLine.StartsWith("ADD_TP_VIAS_ON_RETURN") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If Str = "YES" Then
                        Me.AddTPViasOnReturn = True
                    Else
                        Me.AddTPViasOnReturn = False
                    End If
                ElseIf MyLine.StartsWith("ADD_MULTIPLE_FOR_POWERNET") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If Str = "YES" Then
                        Me.AddMultipleForPowerNet = True
                    Else
                        Me.AddMultipleForPowerNet = False
                    End If
                ElseIf MyLine.StartsWith("TP_VIA_TYPE") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' The value is parsed straight into the property through the ByRef copy-in and
                    ' copy-out that VB applies to properties.
                    Parser.Parse_String(MyLine, Me.TPViaType, StringType.NoQuotes, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("PPCB_NOT_CONNECTED_NET_NAME") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, Me.PPCBNotConnectedNetName, StringType.NoQuotes, OptionalType.NotOptionalProp)
                End If

                MyLine = Parser.ReadLine()
            End While
        Else
            Throw New Exception()
        End If

        ' Advances past "}", as the parent's loop expects.
        MyLine = Parser.ReadLine()
        Return True
    End Function

    ''' <summary>
    ''' Writes all five keys in fixed order. Flags come out as upper-case YES/NO, so "yes" read in
    ''' becomes "YES" written out.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As StreamWriter)
        StreamWrite.WriteLine("RETURN_OPTIONS PARENT")
        StreamWrite.WriteLine("{")
        StreamWrite.Write("AUTO_RETURN ")
        If Me.AutoReturn = True Then
            StreamWrite.Write("YES")
        Else
            StreamWrite.Write("NO")
        End If
        StreamWrite.WriteLine()

        StreamWrite.Write("ADD_TP_VIAS_ON_RETURN ")
        If Me.AddTPViasOnReturn = True Then
            StreamWrite.Write("YES")
        Else
            StreamWrite.Write("NO")
        End If
        StreamWrite.WriteLine()

        StreamWrite.Write("ADD_MULTIPLE_FOR_POWERNET ")
        If Me.AddMultipleForPowerNet = True Then
            StreamWrite.Write("YES")
        Else
            StreamWrite.Write("NO")
        End If
        StreamWrite.WriteLine()

        StreamWrite.Write("TP_VIA_TYPE ")
        StreamWrite.WriteLine(Me.TPViaType)

        StreamWrite.Write("PPCB_NOT_CONNECTED_NET_NAME ")
        StreamWrite.WriteLine(Me.PPCBNotConnectedNetName)
        StreamWrite.WriteLine("}")
    End Sub

    Public Sub New(ByVal Format As PCBFormat, _
                   ByVal rUnits As Units, _
                   ByVal sUnits As Units, _
                   ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
''' <summary>
''' Owns the DFT_CONFIGURATION block and its optional children. Read creates a child only when that
''' child's header appears; Write emits only the children that exist, followed by the UNITS line.
''' </summary>
Public Class PadsDFTConfiguration
    Inherits PCBAtom

    ''' <summary>
    ''' Set only when UNITS METRIC is read; otherwise it keeps the default value of the Units
    ''' enumeration.
    ''' </summary>
    Private pdc_Units As PrilaRo.Units
    Private pdc_ProbingStrategy As PadsProbingStrategy
    Private pdc_DFTRules As PadsDFTRules
    Private pdc_DIFFile As PadsDIFFile
    Private pdc_ReturnOptions As PadsReturnOptions

    Public Property Units() As PrilaRo.Units
        Get
            Return Me.pdc_Units
        End Get
        Set(ByVal Value As PrilaRo.Units)
            Me.pdc_Units = Value
        End Set
    End Property

    Public Property ProbingStrategy() As PadsProbingStrategy
        Get
            Return Me.pdc_ProbingStrategy
        End Get
        Set(ByVal Value As PadsProbingStrategy)
            Me.pdc_ProbingStrategy = Value
        End Set
    End Property

    Public Property DFTRules() As PadsDFTRules
        Get
            Return Me.pdc_DFTRules
        End Get
        Set(ByVal Value As PadsDFTRules)
            Me.pdc_DFTRules = Value
        End Set
    End Property

    Public Property DIFFile() As PadsDIFFile
        Get
            Return Me.pdc_DIFFile
        End Get
        Set(ByVal Value As PadsDIFFile)
            Me.pdc_DIFFile = Value
        End Set
    End Property

    Public Property ReturnOptions() As PadsReturnOptions
        Get
            Return Me.pdc_ReturnOptions
        End Get
        Set(ByVal Value As PadsReturnOptions)
            Me.pdc_ReturnOptions = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the child readers, this loop advances MyLine inside each branch. Branches that call a
    ''' child Read get the advance from the child, and the other branches call ReadLine themselves.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim Str As String = ""

        MyLine = Parser.ReadLine()
        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine()
            While Not MyLine.StartsWith("}")
                If MyLine.StartsWith("UNITS") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Parse_Tag supplies the value token that follows the UNITS keyword, after
                    ' Parse_String has consumed the keyword.
                    Parser.Parse_Tag(MyLine, Str, OptionalType.NotOptionalProp)
                    ' Under Option Compare Text "metric" also matches. Any other value leaves
                    ' Units unchanged, so no value here can switch it back from Millimeters.
                    If Str = "METRIC" Then
                        Me.Units = PrilaRo.Units.Millimeters
                    End If
                    ' This branch hands off to no child, so it must read the next line itself or
                    ' the loop would test the same line forever.
                    MyLine = Parser.ReadLine()
                ElseIf MyLine.StartsWith("PROBING_STRATEGY") Then
                    ' The child is built with the inherited Format and unit settings, not with the
                    ' Units value read on the UNITS line.
                    Me.ProbingStrategy = New PadsProbingStrategy(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                    ' No ReadLine follows, because the child Read leaves MyLine on the line after
                    ' its own "}". If that line is the outer "}", the loop ends right away.
                    Me.ProbingStrategy.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("DFT_RULES") Then
                    Me.DFTRules = New PadsDFTRules(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                    Me.DFTRules.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("DIF_FILE") Then
                    ' A second DIF_FILE block replaces the first object rather than merging into
                    ' it.
                    Me.DIFFile = New PadsDIFFile(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                    Me.DIFFile.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("RETURN_OPTIONS") Then
                    Me.ReturnOptions = New PadsReturnOptions(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                    Me.ReturnOptions.Read(MyLine, Parser)
                Else
                    ' Any other line is skipped one line at a time.
                    MyLine = Parser.ReadLine()
                End If
            End While
        Else
            Throw New Exception
        End If

        ' Steps past the outer "}" so the caller also receives the next line already read.
        MyLine = Parser.ReadLine()
        Return True
    End Function

    Public Sub Write(ByRef StreamWrite As StreamWriter)
        StreamWrite.WriteLine("DFT_CONFIGURATION PARENT")
        StreamWrite.WriteLine("{")
        StreamWrite.Write("UNITS ")
        ' For any value other than Millimeters, the line becomes "UNITS " with an empty value.
        If Me.Units = PrilaRo.Units.Millimeters Then
            StreamWrite.WriteLine("METRIC")
        Else
            StreamWrite.WriteLine()
        End If
        ' Children are written in a fixed order (probing strategy, rules, DIF file, return
        ' options), whatever order they had in the input; absent children are left out.
        If Not ProbingStrategy Is Nothing Then
            Me.ProbingStrategy.Write(StreamWrite)
        End If
        If Not Me.DFTRules Is Nothing Then
            Me.DFTRules.Write(StreamWrite)
        End If
        If Not Me.DIFFile Is Nothing Then
            Me.DIFFile.Write(StreamWrite)
        End If
        If Not Me.ReturnOptions Is Nothing Then
            Me.ReturnOptions.Write(StreamWrite)
        End If
        StreamWrite.WriteLine("}")
    End Sub

    Public Sub New(ByVal Format As PCBFormat, _
                   ByVal rUnits As Units, _
                   ByVal sUnits As Units, _
                   ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
''' <summary>
''' Holds the COLORS block: thirteen integer color numbers, one per named drawing element. Reading
''' tolerates missing keys, and writing always emits all thirteen.
''' </summary>
Public Class PadsLayerColor
    Inherits PCBAtom

    ''' <summary>
    ''' Each field stays 0 when its key is absent from the block being read.
    ''' </summary>
    Private plc_Route As Integer
    Private plc_Via As Integer
    Private plc_Pad As Integer
    Private plc_Copper As Integer
    Private plc_TwoDLine As Integer
    Private plc_Text As Integer
    Private plc_ErrorCol As Integer
    Private plc_TopComponent As Integer
    Private plc_BottomComponent As Integer
    Private plc_RefDes As Integer
    Private plc_PartType As Integer
    Private plc_Attribute As Integer
    Private plc_Keepout As Integer

    Public Property Route() As Integer
        Get
            Return Me.plc_Route
        End Get
        Set(ByVal Value As Integer)
            Me.plc_Route = Value
        End Set
    End Property

    Public Property Via() As Integer
        Get
            Return Me.plc_Via
        End Get
        Set(ByVal Value As Integer)
            Me.plc_Via = Value
        End Set
    End Property

    Public Property Pad() As Integer
        Get
            Return Me.plc_Pad
        End Get
        Set(ByVal Value As Integer)
            Me.plc_Pad = Value
        End Set
    End Property

    Public Property Copper() As Integer
        Get
            Return Me.plc_Copper
        End Get
        Set(ByVal Value As Integer)
            Me.plc_Copper = Value
        End Set
    End Property

    Public Property TwoDLine() As Integer
        Get
            Return Me.plc_TwoDLine
        End Get
        Set(ByVal Value As Integer)
            Me.plc_TwoDLine = Value
        End Set
    End Property

    Public Property Text() As Integer
        Get
            Return Me.plc_Text
        End Get
        Set(ByVal Value As Integer)
            Me.plc_Text = Value
        End Set
    End Property

    Public Property ErrorCol() As Integer
        Get
            Return Me.plc_ErrorCol
        End Get
        Set(ByVal Value As Integer)
            Me.plc_ErrorCol = Value
        End Set
    End Property

    Public Property TopComponent() As Integer
        Get
            Return Me.plc_TopComponent
        End Get
        Set(ByVal Value As Integer)
            Me.plc_TopComponent = Value
        End Set
    End Property

    Public Property BottomComponent() As Integer
        Get
            Return Me.plc_BottomComponent
        End Get
        Set(ByVal Value As Integer)
            Me.plc_BottomComponent = Value
        End Set
    End Property

    Public Property RefDes() As Integer
        Get
            Return Me.plc_RefDes
        End Get
        Set(ByVal Value As Integer)
            Me.plc_RefDes = Value
        End Set
    End Property

    Public Property PartType() As Integer
        Get
            Return Me.plc_PartType
        End Get
        Set(ByVal Value As Integer)
            Me.plc_PartType = Value
        End Set
    End Property

    Public Property Attribute() As Integer
        Get
            Return Me.plc_Attribute
        End Get
        Set(ByVal Value As Integer)
            Me.plc_Attribute = Value
        End Set
    End Property

    Public Property Keepout() As Integer
        Get
            Return Me.plc_Keepout
        End Get
        Set(ByVal Value As Integer)
            Me.plc_Keepout = Value
        End Set
    End Property

    ''' <summary>
    ''' Same contract as the other readers: MyLine starts on the header, "{" must follow or an
    ''' Exception is thrown, unknown lines are skipped, and MyLine ends past "}".
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim Str As String = ""

        MyLine = Parser.ReadLine()
        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine()
            While Not MyLine.StartsWith("}")
                ' The tests run in this order and match by prefix. A new key that begins with an
                ' existing key's text, such as one starting with "VIA", would need to be tested
                ' before that key.
                If MyLine.StartsWith("ROUTE") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Parse_Integer writes into the property through VB's ByRef copy-back, so the
                    ' setter runs after the parse.
                    Parser.Parse_Integer(MyLine, Me.Route, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("VIA") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, Me.Via, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("PAD") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, Me.Pad, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("COPPER") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, Me.Copper, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("2DLINE") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, Me.TwoDLine, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("TEXT") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, Me.Text, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("ERROR") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, Me.ErrorCol, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("TOPCOMPONENT") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, Me.TopComponent, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("BOTTOMCOMPONENT") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, Me.BottomComponent, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("REFDES") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, Me.RefDes, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("PARTTYPE") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, Me.PartType, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("ATTRIBUTE") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, Me.Attribute, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("KEEPOUT") Then
                    Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, Me.Keepout, OptionalType.NotOptionalProp)
                End If
                ' This single advance at the loop's end serves every branch, so no branch reads
                ' lines itself.
                MyLine = Parser.ReadLine()
            End While
        Else
            Throw New Exception
        End If

        ' Leaves MyLine on the line after "}", matching the other block readers.
        MyLine = Parser.ReadLine()

        Return True
    End Function

    ''' <summary>
    ''' Writes the header "COLORS :" and then every key in fixed order, whether or not it was read.
    ''' For example, Route = 5 becomes "ROUTE 5", and an unread Keepout becomes "KEEPOUT 0".
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As StreamWriter)
        StreamWrite.WriteLine("COLORS :")
        StreamWrite.WriteLine("{")
        StreamWrite.Write("ROUTE ")
        StreamWrite.WriteLine(Convert.ToString(Me.Route))

        StreamWrite.Write("VIA ")
        StreamWrite.WriteLine(Convert.ToString(Me.Via))

        StreamWrite.Write("PAD ")
        StreamWrite.WriteLine(Convert.ToString(Me.Pad))

        StreamWrite.Write("COPPER ")
        StreamWrite.WriteLine(Convert.ToString(Me.Copper))

        StreamWrite.Write("2DLINE ")
        StreamWrite.WriteLine(Convert.ToString(Me.TwoDLine))

        StreamWrite.Write("TEXT ")
        StreamWrite.WriteLine(Convert.ToString(Me.Text))

        StreamWrite.Write("ERROR ")
        StreamWrite.WriteLine(Convert.ToString(Me.ErrorCol))

        StreamWrite.Write("TOPCOMPONENT ")
        StreamWrite.WriteLine(Convert.ToString(Me.TopComponent))

        StreamWrite.Write("BOTTOMCOMPONENT ")
        StreamWrite.WriteLine(Convert.ToString(Me.BottomComponent))

        StreamWrite.Write("REFDES ")
        StreamWrite.WriteLine(Convert.ToString(Me.RefDes))

        StreamWrite.Write("PARTTYPE ")
        StreamWrite.WriteLine(Convert.ToString(Me.PartType))

        StreamWrite.Write("ATTRIBUTE ")
        StreamWrite.WriteLine(Convert.ToString(Me.Attribute))

        StreamWrite.Write("KEEPOUT ")
        StreamWrite.WriteLine(Convert.ToString(Me.Keepout))

        StreamWrite.WriteLine("}")
    End Sub

    ''' <summary>
    ''' Passes the format and unit settings to PCBAtom; all color fields start at 0.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, _
                   ByVal rUnits As Units, _
                   ByVal sUnits As Units, _
                   ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
