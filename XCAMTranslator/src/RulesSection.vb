' Parses and writes the rules section of a brace-delimited text PCB format as a tree of objects.
' PadsRulesSection reads the unit header and hands each nested block to the net class, group or
' design rule readers. PadsDesignRules collects rule sets and differential pairs, and each of
' those reads its own keyword lines. Every Read starts with its header line already in MyLine,
' requires the next line to open with "{", dispatches on line prefixes until a "}" line, and
' returns with MyLine on the line after that brace, so the caller's loop can test it at once; an
' unrecognized line or a missing brace throws a bare Exception. Write rebuilds the same nesting in
' a fixed order and skips child objects that are Nothing, while Option Compare Text makes the
' Select Case matches on unit words case-insensitive but does not change the StartsWith tests.
Option Compare Text
Imports System
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Collections.Generic
Imports System.Xml.XPath
Imports PrilaRo
Imports XCAMDLL
Imports PadsUnits

#Region "PadsRuleSet"
''' <summary>
''' Holds one RULE_SET block: its number, optional FOR and AGAINST objects, a layer, and optional
''' clearance, high-speed and route rules, each of which is read and written by its own class.
''' </summary>
Public Class PadsRuleSet
    Inherits PCBAtom

#Region "Class Variables"


    Private prs_Number As Integer
    Private prs_RuleSetFor As PadsRuleSetObject
    Private prs_RuleSetAgainst As PadsRuleSetObject
    Private prs_Layer As Integer
    Private prs_ClearanceRule As PadsClearanceRule
    Private prs_HighSpeedRule As PadsHighSpeedRule
    Private prs_RouteRule As PadsRouteRule

#End Region

#Region "Properties"

    Public Property Number() As Integer
        Get
            Return prs_Number
        End Get
        Set(ByVal Value As Integer)
            prs_Number = Value
        End Set
    End Property
    Public Property RuleSetFor() As PadsRuleSetObject
        Get
            Return prs_RuleSetFor
        End Get
        Set(ByVal Value As PadsRuleSetObject)
            prs_RuleSetFor = Value
        End Set
    End Property
    Public Property RuleSetAgainst() As PadsRuleSetObject
        Get
            Return prs_RuleSetAgainst
        End Get
        Set(ByVal Value As PadsRuleSetObject)
            prs_RuleSetAgainst = Value
        End Set
    End Property
    Public Property Layer() As Integer
        Get
            Return prs_Layer
        End Get
        Set(ByVal Value As Integer)
            prs_Layer = Value
        End Set
    End Property
    Public Property ClearanceRule() As PadsClearanceRule
        Get
            Return prs_ClearanceRule
        End Get
        Set(ByVal Value As PadsClearanceRule)
            prs_ClearanceRule = Value
        End Set
    End Property
    Public Property HighSpeedRule() As PadsHighSpeedRule
        Get
            Return prs_HighSpeedRule
        End Get
        Set(ByVal Value As PadsHighSpeedRule)
            prs_HighSpeedRule = Value
        End Set
    End Property
    Public Property RouteRule() As PadsRouteRule
        Get
            Return prs_RouteRule
        End Get
        Set(ByVal Value As PadsRouteRule)
            prs_RouteRule = Value
        End Set
    End Property

#End Region

#Region "Overridden Functions"
    ''' <summary>
    ''' MyLine holds the RULE_SET header when this is called; on return it holds the line after the
    ''' block's closing brace.
    ''' </summary>
    Public Overloads Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

        Dim MyString As String = ""
        'parse number
        Dim RuleSetNum As Match
        Dim RuleSetNumRegex As New Regex("\s*\((.*?)\)\s*$")

        Parser.Parse_String(MyLine, MyString)
        Parser.Parse_String(MyLine, MyString)
        ' The second parse leaves the token with the parenthesized number in MyString, and the
        ' match runs from the first "(" to a ")" at the end, so "(3)" sets Number to 3. If nothing
        ' matches, Number keeps its previous value; non-numeric text inside the parentheses makes
        ' Convert.ToInt32 throw.
        RuleSetNum = RuleSetNumRegex.Match(MyString)
        If RuleSetNum.Success Then
            Number = Convert.ToInt32(RuleSetNum.Groups(1).Captures(0).ToString())
        End If

        ' This must be the line that opens the block with "{"; any other line throws at the outer
        ' Else.
        MyLine = Parser.ReadLine

        If MyLine.StartsWith("{") Then

            MyLine = Parser.ReadLine

            ' The branches that hand off to nested readers read no line here, so each nested Read
            ' must leave MyLine on the next unread line; only the LAYER branch advances the line
            ' itself.
            Do While Not MyLine.StartsWith("}")

                If MyLine.StartsWith("FOR :") Then

                    ' Nested objects are built with this rule set's format and units, so their
                    ' values convert the same way as the parent's.
                    RuleSetFor = New PadsRuleSetObject(Format, ReadUnits, StoreUnits, ExtractUnits)
                    'call the PadsRuleSetObject's reader here
                    RuleSetFor.Read(MyLine, Parser)

                ElseIf MyLine.StartsWith("AGAINST :") Then

                    RuleSetAgainst = New PadsRuleSetObject(Format, ReadUnits, StoreUnits, ExtractUnits)
                    'call the PadsRuleSetObject's reader here
                    RuleSetAgainst.Read(MyLine, Parser)

                ElseIf MyLine.StartsWith("LAYER") Then
                    ' The keyword goes into the scratch MyString and is ignored, then the number
                    ' is parsed into Layer; a second LAYER line overwrites the first.
                    Parser.Parse_String(MyLine, MyString)
                    Parser.Parse_Integer(MyLine, Layer)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("CLEARANCE_RULE :") Then

                    ClearanceRule = New PadsClearanceRule(Format, ReadUnits, StoreUnits, ExtractUnits)
                    'call the PadsClearanceRule's reader here
                    ClearanceRule.Read(MyLine, Parser)

                ElseIf MyLine.StartsWith("HIGH_SPEED_RULE :") Then

                    HighSpeedRule = New PadsHighSpeedRule(Format, ReadUnits, StoreUnits, ExtractUnits)
                    'call the PadsHighSpeedRule's reader here
                    HighSpeedRule.Read(MyLine, Parser)

                ElseIf MyLine.StartsWith("ROUTE_RULE :") Then

                    RouteRule = New PadsRouteRule(Format, ReadUnits, StoreUnits, ExtractUnits)
                    'call the PadsRouteRule's reader here
                    RouteRule.Read(MyLine, Parser)

                Else
                    Throw New Exception
                End If
            Loop
        Else
            Throw New Exception
        End If

        ' Steps past the closing "}" so the caller sees the next unread line.
        MyLine = Parser.ReadLine

        Return True
    End Function

    ''' <summary>
    ''' Output order is fixed as FOR, AGAINST, LAYER, then the clearance, high-speed and route
    ''' rules, whatever order they were read in. Layer is always written, as 0 if no LAYER line was
    ''' read, while the other parts appear only when they are set.
    ''' </summary>
    Public Overloads Sub Write(ByRef StreamWrite As StreamWriter)

        StreamWrite.Write("RULE_SET ")
        StreamWrite.WriteLine("(" & Convert.ToString(Number) & ")")
        StreamWrite.WriteLine("{")

        If Not RuleSetFor Is Nothing Then
            RuleSetFor.Write(StreamWrite)
        End If
        If Not RuleSetAgainst Is Nothing Then
            RuleSetAgainst.Write(StreamWrite)
        End If

        StreamWrite.Write("LAYER ")
        StreamWrite.WriteLine(Convert.ToString(Layer))

        If Not ClearanceRule Is Nothing Then
            ClearanceRule.Write(StreamWrite)
        End If
        If Not HighSpeedRule Is Nothing Then
            HighSpeedRule.Write(StreamWrite)
        End If
        If Not RouteRule Is Nothing Then
            RouteRule.Write(StreamWrite)
        End If
        StreamWrite.WriteLine("}")


    End Sub

#End Region

#Region "Constructor/Initializer"
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.new(Format, rUnits, sUnits, eUnits)
    End Sub

#End Region
End Class
#End Region

#Region "PadsDifferentialPair"
''' <summary>
''' Holds one DIF_PAIR block: a name, two nets and numeric limits. The lengths, gap and obstacle
''' size are kept in StoreUnits, while MaxObstacleNumber is a plain count.
''' </summary>
Public Class PadsDifferentialPair
    Inherits PCBAtom

#Region "Class Variables"
    Private pdp_Name As String
    Private pdp_Net1 As String
    Private pdp_Net2 As String
    ''' <summary>
    ''' Held in StoreUnits: the property setters convert from ReadUnits and the getters convert to
    ''' ExtractUnits.
    ''' </summary>
    Private pdp_MinLength As Double
    Private pdp_MaxLength As Double
    Private pdp_Gap As Double
    Private pdp_MaxObstacleSize As Double
    Private pdp_MaxObstacleNumber As Double
    Private pdp_RestrictLayerChange As PadsOptionalBoolean
#End Region

#Region "Properties"
    Public Property Name() As String
        Get
            Return pdp_Name
        End Get
        Set(ByVal Value As String)
            pdp_Name = Value
        End Set
    End Property
    Public Property Net1() As String
        Get
            Return pdp_Net1
        End Get
        Set(ByVal Value As String)
            pdp_Net1 = Value
        End Set
    End Property
    Public Property Net2() As String
        Get
            Return pdp_Net2
        End Get
        Set(ByVal Value As String)
            pdp_Net2 = Value
        End Set
    End Property
    ''' <summary>
    ''' Values pass through both conversions, so a length read from a file and then written comes
    ''' out in ExtractUnits.
    ''' </summary>
    Public Property MinLength() As Double
        Get
            Return ConvertUnits(pdp_MinLength, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pdp_MinLength = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property MaxLength() As Double
        Get
            Return ConvertUnits(pdp_MaxLength, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pdp_MaxLength = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property Gap() As Double
        Get
            Return ConvertUnits(pdp_Gap, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pdp_Gap = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property MaxObstacleSize() As Double
        Get
            Return ConvertUnits(pdp_MaxObstacleSize, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pdp_MaxObstacleSize = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' No unit conversion is applied here, unlike the size and length properties.
    ''' </summary>
    Public Property MaxObstacleNumber() As Double
        Get
            Return pdp_MaxObstacleNumber
        End Get
        Set(ByVal Value As Double)
            pdp_MaxObstacleNumber = Value
        End Set
    End Property
    Public Property RestrictLayerChange() As PadsOptionalBoolean
        Get
            Return pdp_RestrictLayerChange
        End Get
        Set(ByVal Value As PadsOptionalBoolean)
            pdp_RestrictLayerChange = Value
        End Set
    End Property


#End Region

#Region "Overridden Functions"
    ''' <summary>
    ''' MyLine holds the DIF_PAIR header; the first parse takes the keyword and the second stores
    ''' the pair's name.
    ''' </summary>
    Public Overloads Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

        Dim MyString As String = ""

        Parser.Parse_String(MyLine, MyString)
        Parser.Parse_String(MyLine, Name)
        MyLine = Parser.ReadLine

        If MyLine.StartsWith("{") Then

            MyLine = Parser.ReadLine

            ' Unlike the rule set loop, every branch here consumes exactly one line, so one
            ' ReadLine at the bottom advances for all of them.
            Do While Not MyLine.StartsWith("}")

                If MyLine.StartsWith("NET") Then

                    'figure out if net1 or net 2 first
                    If Net1 Is Nothing Then
                        Parser.Parse_String(MyLine, MyString)
                        Parser.Parse_String(MyLine, Net1)
                    Else
                        Parser.Parse_String(MyLine, MyString)
                        Parser.Parse_String(MyLine, Net2)
                    End If
                ElseIf MyLine.StartsWith("MIN_LENGTH") Then
                    Parser.Parse_String(MyLine, MyString)
                    ' Passing the property lets the parsed value go through its setter, which
                    ' converts it from ReadUnits to StoreUnits.
                    Parser.Parse_Double(MyLine, MinLength)
                ElseIf MyLine.StartsWith("MAX_LENGTH") Then
                    Parser.Parse_String(MyLine, MyString)
                    Parser.Parse_Double(MyLine, MaxLength)
                ElseIf MyLine.StartsWith("GAP") Then
                    Parser.Parse_String(MyLine, MyString)
                    Parser.Parse_Double(MyLine, Gap)
                ElseIf MyLine.StartsWith("MAX_OBSTACLE_SIZE") Then
                    Parser.Parse_String(MyLine, MyString)
                    Parser.Parse_Double(MyLine, MaxObstacleSize)
                ElseIf MyLine.StartsWith("MAX_OBSTACLE_NUMBER") Then
                    Parser.Parse_String(MyLine, MyString)
                    Parser.Parse_Double(MyLine, MaxObstacleNumber)
                ElseIf MyLine.StartsWith("RESTRICT_LAYER_CHANGE") Then
                    ' The whole optional boolean line is handed to a shared helper on
                    ' PadsCAMDocument, which reads it into RestrictLayerChange.
                    PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, RestrictLayerChange)
                Else
                    Throw New Exception
                End If

                MyLine = Parser.ReadLine
            Loop
        Else
            Throw New Exception
        End If

        ' Steps past the pair's closing "}".
        MyLine = Parser.ReadLine

        Return True

    End Function

    ''' <summary>
    ''' Writes every field each time, including both NET lines and all limits, even when they were
    ''' never read; a net that is Nothing writes only its keyword. Numeric values come from the
    ''' getters, so they are in ExtractUnits.
    ''' </summary>
    Public Overloads Sub Write(ByRef StreamWrite As StreamWriter)

        StreamWrite.Write("DIF_PAIR ")
        StreamWrite.WriteLine(Name)
        StreamWrite.WriteLine("{")

        StreamWrite.Write("NET ")
        StreamWrite.WriteLine(Net1)

        StreamWrite.Write("NET ")
        StreamWrite.WriteLine(Net2)

        StreamWrite.Write("MIN_LENGTH ")
        StreamWrite.WriteLine(Convert.ToString(MinLength))

        StreamWrite.Write("MAX_LENGTH ")
        StreamWrite.WriteLine(Convert.ToString(MaxLength))

        StreamWrite.Write("GAP ")
        StreamWrite.WriteLine(Convert.ToString(Gap))

        StreamWrite.Write("MAX_OBSTACLE_SIZE ")
        StreamWrite.WriteLine(Convert.ToString(MaxObstacleSize))

        StreamWrite.Write("MAX_OBSTACLE_NUMBER ")
        StreamWrite.WriteLine(Convert.ToString(MaxObstacleNumber))

        PadsCAMDocument.Write_OptionalBoolean(StreamWrite, "RESTRICT_LAYER_CHANGE", RestrictLayerChange)

        StreamWrite.WriteLine("}")

    End Sub


#End Region

#Region "Constructor/Initializer"
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.new(Format, rUnits, sUnits, eUnits)
    End Sub

#End Region

End Class
#End Region

#Region "PadsDesignRules"
''' <summary>
''' Holds the DESIGN RULES block as two lists, rule sets and differential pairs, each created on its
''' first Add.
''' </summary>
Public Class PadsDesignRules
    Inherits PCBAtom
#Region "Class Variables"
    Private pdr_RuleSets As List(Of PadsRuleSet)
    Private pdr_DifferentialPairs As List(Of PadsDifferentialPair)
#End Region

#Region "Properties"
    Public Property RuleSets() As List(Of PadsRuleSet)
        Get
            Return pdr_RuleSets
        End Get
        Set(ByVal Value As List(Of PadsRuleSet))
            pdr_RuleSets = Value
        End Set
    End Property


    Public Property DifferentialPairs() As List(Of PadsDifferentialPair)
        Get
            Return pdr_DifferentialPairs
        End Get
        Set(ByVal Value As List(Of PadsDifferentialPair))
            pdr_DifferentialPairs = Value
        End Set
    End Property
#End Region

#Region "Functions"
    ''' <summary>
    ''' Returns 0, rather than failing, while the list is still Nothing because nothing has been
    ''' added.
    ''' </summary>
    Public Function Num_RuleSets() As Integer
        Num_RuleSets = 0
        If Not RuleSets Is Nothing Then
            Num_RuleSets = RuleSets.Count
        End If
    End Function
    Public Function Num_DifferentialPairs() As Integer
        Num_DifferentialPairs = 0
        If Not DifferentialPairs Is Nothing Then
            Num_DifferentialPairs = DifferentialPairs.Count
        End If
    End Function

    ''' <summary>
    ''' Creates the list lazily, so RuleSets stays Nothing until the first rule set arrives;
    ''' duplicates are appended without any check.
    ''' </summary>
    Public Overloads Sub Add(ByVal RuleSet As PadsRuleSet)
        If RuleSets Is Nothing Then
            RuleSets = New List(Of PadsRuleSet)
        End If
        RuleSets.Add(RuleSet)
    End Sub

    Public Overloads Sub Add(ByVal DifferentialPair As PadsDifferentialPair)
        If DifferentialPairs Is Nothing Then
            DifferentialPairs = New List(Of PadsDifferentialPair)
        End If
        DifferentialPairs.Add(DifferentialPair)
    End Sub


#End Region

#Region "Overridden Functions"
    ''' <summary>
    ''' MyLine holds the DESIGN RULES header, which is not parsed; the next line must be "{".
    ''' </summary>
    Public Overloads Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

        Dim MyString As String = ""

        MyLine = Parser.ReadLine

        If MyLine.StartsWith("{") Then

            MyLine = Parser.ReadLine

            Do While Not MyLine.StartsWith("}")

                ' Each child Read returns with MyLine past its own "}", which is why this loop
                ' reads no line after it.
                If MyLine.StartsWith("RULE_SET") Then
                    'allocate and call PadsRuleSet read
                    Dim RuleSet As PadsRuleSet
                    ' Children get this object's units; PadsRulesSection builds this object with
                    ' its declared Units for all three unit roles.
                    RuleSet = New PadsRuleSet(Format, ReadUnits, StoreUnits, ExtractUnits)
                    'call the RuleSet's reader here
                    RuleSet.Read(MyLine, Parser)
                    'add the ruleset to the list
                    Add(RuleSet)

                ElseIf MyLine.StartsWith("DIF_PAIR") Then
                    'allocate and call PadsDifferentialPair read
                    Dim DifferentialPair As PadsDifferentialPair
                    DifferentialPair = New PadsDifferentialPair(Format, ReadUnits, StoreUnits, ExtractUnits)
                    'call the PadsDifferentialPair's reader here
                    DifferentialPair.Read(MyLine, Parser)
                    'add the differentialpair to the list
                    Add(DifferentialPair)

                Else
                    Throw New Exception
                End If
            Loop
        Else
            Throw New Exception
        End If

        MyLine = Parser.ReadLine

        Return True

    End Function
    ''' <summary>
    ''' Writes all rule sets first and then all differential pairs, so interleaved input blocks come
    ''' out grouped by kind. Lists that are Nothing leave only the two braces.
    ''' </summary>
    Public Overloads Sub Write(ByRef StreamWrite As StreamWriter)

        StreamWrite.WriteLine("DESIGN RULES")
        StreamWrite.WriteLine("{")

        Dim RuleSet As PadsRuleSet
        Dim DifferentialPair As PadsDifferentialPair

        If Not RuleSets Is Nothing Then
            For Each RuleSet In RuleSets
                RuleSet.Write(StreamWrite)
            Next
        End If

        If Not DifferentialPairs Is Nothing Then
            For Each DifferentialPair In DifferentialPairs
                DifferentialPair.Write(StreamWrite)
            Next
        End If

        StreamWrite.WriteLine("}")
    End Sub

#End Region

#Region "Constructor/Initializer"
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.new(Format, rUnits, sUnits, eUnits)
    End Sub

#End Region
End Class
#End Region

#Region "PadsRulesSection"
''' <summary>
''' Top object of the rules section: it records the section's unit and owns the optional net class,
''' group and design rule blocks.
''' </summary>
Public Class PadsRulesSection
    Inherits PCBAtom

#Region "Class Variables"
    ''' <summary>
    ''' The unit named in the section header, also used as the read, store and extract unit for the
    ''' design rules.
    ''' </summary>
    Private prs_Units As Units
    Private prs_NetClasses As PadsNetClassSection
    Private prs_Groups As PadsGroupSection
    Private prs_DesignRules As PadsDesignRules
#End Region

#Region "Properties"

    Public Property Units() As Units
        Get
            Return prs_Units
        End Get
        Set(ByVal Value As Units)
            prs_Units = Value
        End Set
    End Property
    Public Property NetClasses() As PadsNetClassSection
        Get
            Return prs_NetClasses
        End Get
        Set(ByVal Value As PadsNetClassSection)
            prs_NetClasses = Value
        End Set
    End Property
    Public Property Groups() As PadsGroupSection
        Get
            Return prs_Groups
        End Get
        Set(ByVal Value As PadsGroupSection)
            prs_Groups = Value
        End Set
    End Property
    Public Property DesignRules() As PadsDesignRules
        Get
            Return prs_DesignRules
        End Get
        Set(ByVal Value As PadsDesignRules)
            prs_DesignRules = Value
        End Set
    End Property
#End Region

#Region "Overridden Functions"

    Public Overloads Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

        Dim MyString As String = ""

        Parser.Parse_String(MyLine, MyString)
        Parser.Parse_String(MyLine, MyString)

        ' The second parse leaves the unit word in MyString. Under Option Compare Text, "metric"
        ' matches like "METRIC". "MIL" and "MILS" both map to MILS, "DATA" maps to Units.Basic,
        ' and any other word throws.
        Select Case MyString
            Case "METRIC"
                Units = Units.METRIC
            Case "INCHES"
                Units = Units.INCHES
            Case "MIL"
                Units = Units.MILS
            Case "MILS"
                Units = Units.MILS
            Case "DATA"
                Units = Units.Basic
            Case "PARENT"
                Units = Units.PARENT
            Case Else
                Throw New Exception
        End Select

        MyLine = Parser.ReadLine

        If MyLine.StartsWith("{") Then

            MyLine = Parser.ReadLine

            ' The loop has no ReadLine of its own, so each child Read must return with MyLine on
            ' the line after its block.
            Do While Not MyLine.StartsWith("}")

                If MyLine.StartsWith("NET_CLASS") Then
                    ' Net classes and groups get this object's own units, unlike the design rules
                    ' below; a second NET_CLASS or GROUP block replaces the first.
                    NetClasses = New PadsNetClassSection(Format, ReadUnits, StoreUnits, ExtractUnits)
                    NetClasses.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("GROUP") Then
                    Groups = New PadsGroupSection(Format, ReadUnits, StoreUnits, ExtractUnits)
                    Groups.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("DESIGN RULES") Then
                    ' Passing the section's Units for reading, storing and extracting keeps the
                    ' design rule values in the unit the header declared.
                    DesignRules = New PadsDesignRules(Format, Units, Units, Units)
                    DesignRules.Read(MyLine, Parser)

                Else
                    Throw New Exception
                End If

            Loop
        Else
            Throw New Exception
        End If

        MyLine = Parser.ReadLine

        Return True
    End Function
    ''' <summary>
    ''' MILS is always written as "MIL", so a "MILS" header reads back as the same unit but is
    ''' written with different text. If Units holds none of the five listed values, no unit word or
    ''' line break is written, and the "{" lands on the header line.
    ''' </summary>
    Public Overloads Sub Write(ByRef StreamWrite As StreamWriter)

        StreamWrite.Write("RULES_SECTION ")

        Select Case Units
            Case Units.METRIC : StreamWrite.WriteLine("METRIC")
            Case Units.INCHES : StreamWrite.WriteLine("INCHES")
            Case Units.MILS : StreamWrite.WriteLine("MIL")
            Case Units.Basic : StreamWrite.WriteLine("DATA")
            Case Units.PARENT : StreamWrite.WriteLine("PARENT")
        End Select

        StreamWrite.WriteLine("{")

        If Not NetClasses Is Nothing Then
            ' The NET_CLASS and GROUP header lines are written here with a fixed DATA word,
            ' whereas PadsDesignRules writes its own header.
            StreamWrite.WriteLine("NET_CLASS DATA")
            NetClasses.Write(StreamWrite)
        End If

        If Not Groups Is Nothing Then
            StreamWrite.WriteLine("GROUP DATA")
            Groups.Write(StreamWrite)
        End If

        If Not DesignRules Is Nothing Then
            DesignRules.Write(StreamWrite)
        End If

        StreamWrite.WriteLine("}")

    End Sub
#End Region

#Region "Constructor/Initializer"
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.new(Format, rUnits, sUnits, eUnits)
    End Sub
#End Region
End Class

#End Region
