' Reads and writes the attribute sections of a line-based text format: a dictionary of attribute
' entries, each declaring one attribute's type and flags, and per-item blocks of attribute
' name/value lines. PadsAttributesDictionary.Read walks the brace-delimited dictionary,
' Read_Attribute takes the entry name from each ATTRIBUTE line and picks an entry subclass from
' the TYPE line that opens the block, and that subclass's Read consumes keyword lines up to the
' closing brace. Every reader takes the current line by reference with a shared PCBParser, strips
' tokens from it and pulls further lines from the parser, so the input position is carried in
' MyLine between calls. The Write methods here emit the keywords in a fixed order that these
' readers accept. Option Compare Text makes the = and <> string tests below case-insensitive,
' while the StartsWith keyword checks are the .NET method and stay case-sensitive.
Option Compare Text

Imports System.IO
Imports XCAMTranslator
Imports PrilaRo
Imports ConfigDLL

''' <summary>
''' Dictionary entry declared with TYPE QUANTITY; its five extra values are kept as the raw token
''' text, with no numeric conversion.
''' </summary>
Public Class PadsAttributeEntryQuantity
  Inherits PadsAttributeEntry

  Private paeq_Quantity As String
  Public Property Quantity() As String
    Get
      Quantity = paeq_Quantity
    End Get
    Set(ByVal value As String)
      paeq_Quantity = value
    End Set
  End Property

  Private paeq_Abbreviation As String
  Public Property Abbreviation() As String
    Get
      Abbreviation = paeq_Abbreviation
    End Get
    Set(ByVal value As String)
      paeq_Abbreviation = value
    End Set
  End Property

  Private paeq_Unit As String
  Public Property Unit() As String
    Get
      Unit = paeq_Unit
    End Get
    Set(ByVal value As String)
      paeq_Unit = value
    End Set
  End Property

  Private paeq_Min As String
  Public Property Min() As String
    Get
      Min = paeq_Min
    End Get
    Set(ByVal value As String)
      paeq_Min = value
    End Set
  End Property

  Private paeq_Max As String
  Public Property Max() As String
    Get
      Max = paeq_Max
    End Get
    Set(ByVal value As String)
      paeq_Max = value
    End Set
  End Property


  ''' <summary>
  ''' Called by Read_Attribute with MyLine on the TYPE QUANTITY line; consumes lines until one
  ''' starts with } and returns with MyLine still on that brace, which the caller needs to end its
  ''' own loop.
  ''' </summary>
  Public Overrides Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
    Dim ok As Boolean
    Dim Junk As String = ""

    While Not MyLine.StartsWith("}")
      If MyLine.StartsWith("TYPE QUANTITY") Then
        ' Eat this line 
      ElseIf MyLine.StartsWith("QUANTITY") Then
        ' The first Parse_String strips the keyword and the second takes the next token as the
        ' value; the property is passed ByRef, so VB copies the parsed value back through its
        ' setter.
        Parser.Parse_String(MyLine, Junk, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, Quantity, StringType.NoQuotes, OptionalType.NotOptionalProp)
      ElseIf MyLine.StartsWith("ABBR") Then
        Parser.Parse_String(MyLine, Junk, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, Abbreviation, StringType.NoQuotes, OptionalType.NotOptionalProp)
      ElseIf MyLine.StartsWith("UNIT") Then
        Parser.Parse_String(MyLine, Junk, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, Unit, StringType.NoQuotes, OptionalType.NotOptionalProp)
      ElseIf MyLine.StartsWith("MIN") Then
        Parser.Parse_String(MyLine, Junk, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, Min, StringType.NoQuotes, OptionalType.NotOptionalProp)
      ElseIf MyLine.StartsWith("MAX") Then
        Parser.Parse_String(MyLine, Junk, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, Max, StringType.NoQuotes, OptionalType.NotOptionalProp)
      ElseIf MyLine.StartsWith("INHERITANCE") Then
        ' INHERITANCE lists any number of names on one line: after the keyword, each pass takes
        ' one token and appends it, stopping once the line is empty, so "INHERITANCE A B" adds A
        ' and then B.
        Parser.Parse_String(MyLine, Junk, StringType.NoQuotes, OptionalType.NotOptionalProp)
        ok = False
        While Not ok
          Parser.Parse_String(MyLine, Junk, StringType.NoQuotes, OptionalType.NotOptionalProp)
          Add_Inheritance(Junk)
          If MyLine = "" Then
            ok = True
          Else
            Parser.Eat_White_Space(MyLine)
          End If
        End While
      ElseIf MyLine.StartsWith("ECO_REGISTRATION") Then
        ' The flag keyword and its value are handled by the shared document helper, which stores
        ' into the property passed ByRef.
        PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, ECORegistration)
      ElseIf MyLine.StartsWith("READONLY") Then
        PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, AttributeReadOnly)
      ElseIf MyLine.StartsWith("SYSTEM") Then
        PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, System)
      ElseIf MyLine.StartsWith("HIDDEN") Then
        PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, Hidden)
      Else
        ' Global. is needed because the inherited System property would otherwise hide the System
        ' namespace inside this class.
        Throw New Global.System.Exception
      End If
      MyLine = Parser.ReadLine
    End While
    ' Always returns True; a malformed block surfaces only as an exception.
    Read = True
  End Function

  ''' <summary>
  ''' Emits the name line, the opening brace and the keywords in the order Read accepts.
  ''' </summary>
  Public Overrides Sub Write(ByRef StreamWrite As StreamWriter)
    StreamWrite.Write("ATTRIBUTE ")
    StreamWrite.WriteLine(Name)
    StreamWrite.WriteLine("{")
    StreamWrite.WriteLine("TYPE QUANTITY")
    StreamWrite.Write("QUANTITY ")
    StreamWrite.WriteLine(Quantity)
    StreamWrite.Write("ABBR ")
    StreamWrite.WriteLine(Abbreviation)
    StreamWrite.Write("UNIT ")
    StreamWrite.WriteLine(Unit)
    ' Comparing a String with Nothing in VB treats Nothing and an empty string alike, so the MIN
    ' and MAX lines are left out when unset or empty.
    If Min <> Nothing Then
      StreamWrite.Write("MIN ")
      StreamWrite.WriteLine(Min)
    End If
    If Max <> Nothing Then
      StreamWrite.Write("MAX ")
      StreamWrite.WriteLine(Max)
    End If
    Dim i As String
    ' The INHERITANCE line appears only once the list exists, that is after at least one
    ' Add_Inheritance or an explicit assignment; each name is preceded by a single space.
    If Inheritances IsNot Nothing Then
      StreamWrite.Write("INHERITANCE")
      For Each i In Inheritances
        StreamWrite.Write(" ")
        StreamWrite.Write(i)
      Next
      StreamWrite.WriteLine()
    End If
    ' Each flag is written as Y only for PadsOptionalBoolean.Yes; every other enum value,
    ' including the field's default, is written as N.
    StreamWrite.Write("ECO_REGISTRATION ")
    If ECORegistration = PadsOptionalBoolean.Yes Then
      StreamWrite.WriteLine("Y")
    Else
      StreamWrite.WriteLine("N")
    End If
    StreamWrite.Write("READONLY ")
    If AttributeReadOnly = PadsOptionalBoolean.Yes Then
      StreamWrite.WriteLine("Y")
    Else
      StreamWrite.WriteLine("N")
    End If
    StreamWrite.Write("SYSTEM ")
    If System = PadsOptionalBoolean.Yes Then
      StreamWrite.WriteLine("Y")
    Else
      StreamWrite.WriteLine("N")
    End If
    StreamWrite.Write("HIDDEN ")
    If Hidden = PadsOptionalBoolean.Yes Then
      StreamWrite.WriteLine("Y")
    Else
      StreamWrite.WriteLine("N")
    End If
    StreamWrite.WriteLine("}")
  End Sub

  Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
    MyBase.New(Format, rUnits, sUnits, eUnits)
  End Sub
End Class


''' <summary>
''' Dictionary entry declared with TYPE BOOLEAN; it carries nothing beyond the inherited inheritance
''' list and flags.
''' </summary>
Public Class PadsAttributeEntryBoolean
  Inherits PadsAttributeEntry

  ''' <summary>
  ''' Same line loop as the quantity reader without the value keywords; MyLine is left on the
  ''' closing brace for Read_Attribute.
  ''' </summary>
  Public Overrides Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
    Dim ok As Boolean
    Dim Junk As String = ""

    While Not MyLine.StartsWith("}")
      ' The TYPE line has nothing to store, since the chosen subclass already records the type.
      If MyLine.StartsWith("TYPE BOOLEAN") Then
        ' Nothing to do Eat really
      ElseIf MyLine.StartsWith("INHERITANCE") Then
        Parser.Parse_String(MyLine, Junk, StringType.NoQuotes, OptionalType.NotOptionalProp)
        ok = False
        While Not ok
          Parser.Parse_String(MyLine, Junk, StringType.NoQuotes, OptionalType.NotOptionalProp)
          Add_Inheritance(Junk)
          If MyLine = "" Then
            ok = True
          Else
            Parser.Eat_White_Space(MyLine)
          End If
        End While
      ElseIf MyLine.StartsWith("ECO_REGISTRATION") Then
        PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, ECORegistration)
      ElseIf MyLine.StartsWith("READONLY") Then
        PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, AttributeReadOnly)
      ElseIf MyLine.StartsWith("SYSTEM") Then
        PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, System)
      ElseIf MyLine.StartsWith("HIDDEN") Then
        PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, Hidden)
      Else
        ' Any keyword not listed above aborts the whole parse.
        Throw New Global.System.Exception
      End If
      MyLine = Parser.ReadLine
    End While
    Read = True
  End Function

  ''' <summary>
  ''' Writes TYPE BOOLEAN and then the same inheritance and flag lines as the other entry writers, Y
  ''' only for Yes.
  ''' </summary>
  Public Overrides Sub Write(ByRef StreamWrite As StreamWriter)
    StreamWrite.Write("ATTRIBUTE ")
    StreamWrite.WriteLine(Name)
    StreamWrite.WriteLine("{")
    StreamWrite.WriteLine("TYPE BOOLEAN")
    Dim i As String
    If Inheritances IsNot Nothing Then
      StreamWrite.Write("INHERITANCE")
      For Each i In Inheritances
        StreamWrite.Write(" ")
        StreamWrite.Write(i)
      Next
      StreamWrite.WriteLine()
    End If
    StreamWrite.Write("ECO_REGISTRATION ")
    If ECORegistration = PadsOptionalBoolean.Yes Then
      StreamWrite.WriteLine("Y")
    Else
      StreamWrite.WriteLine("N")
    End If
    StreamWrite.Write("READONLY ")
    If AttributeReadOnly = PadsOptionalBoolean.Yes Then
      StreamWrite.WriteLine("Y")
    Else
      StreamWrite.WriteLine("N")
    End If
    StreamWrite.Write("SYSTEM ")
    If System = PadsOptionalBoolean.Yes Then
      StreamWrite.WriteLine("Y")
    Else
      StreamWrite.WriteLine("N")
    End If
    StreamWrite.Write("HIDDEN ")
    If Hidden = PadsOptionalBoolean.Yes Then
      StreamWrite.WriteLine("Y")
    Else
      StreamWrite.WriteLine("N")
    End If
    StreamWrite.WriteLine("}")
  End Sub

  Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
    MyBase.New(Format, rUnits, sUnits, eUnits)
  End Sub
End Class

''' <summary>
''' Dictionary entry declared with TYPE FREETEXT, whose TYPE line also carries a Y/N
''' case-sensitivity flag.
''' </summary>
Public Class PadsAttributeFreeText
  Inherits PadsAttributeEntry

  Private paft_CaseSensitive As Boolean
  Public Property CaseSensitive() As Boolean
    Get
      CaseSensitive = paft_CaseSensitive
    End Get
    Set(ByVal value As Boolean)
      paft_CaseSensitive = value
    End Set
  End Property


  Public Overrides Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
    Dim ok As Boolean
    Dim Junk As String = ""

    While Not MyLine.StartsWith("}")
      If MyLine.StartsWith("TYPE FREETEXT") Then
        ' Three tokens are taken from the TYPE line: TYPE, FREETEXT, then the flag, so "TYPE
        ' FREETEXT Y" sets CaseSensitive to True; any other flag value throws. Because of Option
        ' Compare Text a lowercase y or n is accepted too.
        Parser.Parse_String(MyLine, Junk, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, Junk, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, Junk, StringType.NoQuotes, OptionalType.NotOptionalProp)
        If Junk = "Y" Then
          CaseSensitive = True
        ElseIf Junk = "N" Then
          CaseSensitive = False
        Else
          Throw New Global.System.Exception
        End If
      ElseIf MyLine.StartsWith("INHERITANCE") Then
        Parser.Parse_String(MyLine, Junk, StringType.NoQuotes, OptionalType.NotOptionalProp)
        ok = False
        While Not ok
          Parser.Parse_String(MyLine, Junk, StringType.NoQuotes, OptionalType.NotOptionalProp)
          Add_Inheritance(Junk)
          If MyLine = "" Then
            ok = True
          Else
            Parser.Eat_White_Space(MyLine)
          End If
        End While
      ElseIf MyLine.StartsWith("ECO_REGISTRATION") Then
        PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, ECORegistration)
      ElseIf MyLine.StartsWith("READONLY") Then
        PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, AttributeReadOnly)
      ElseIf MyLine.StartsWith("SYSTEM") Then
        PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, System)
      ElseIf MyLine.StartsWith("HIDDEN") Then
        PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, Hidden)
      Else
        Throw New Global.System.Exception
      End If
      MyLine = Parser.ReadLine
    End While
    Read = True
  End Function

  Public Overrides Sub Write(ByRef StreamWrite As StreamWriter)
    StreamWrite.Write("ATTRIBUTE ")
    StreamWrite.WriteLine(Name)
    StreamWrite.WriteLine("{")
    ' The flag goes on the TYPE line itself, matching the three-token parse in Read.
    StreamWrite.Write("TYPE FREETEXT ")
    If CaseSensitive Then
      StreamWrite.WriteLine("Y")
    Else
      StreamWrite.WriteLine("N")
    End If
    Dim i As String
    If Inheritances IsNot Nothing Then
      StreamWrite.Write("INHERITANCE")
      For Each i In Inheritances
        StreamWrite.Write(" ")
        StreamWrite.Write(i)
      Next
      StreamWrite.WriteLine()
    End If
    StreamWrite.Write("ECO_REGISTRATION ")
    If ECORegistration = PadsOptionalBoolean.Yes Then
      StreamWrite.WriteLine("Y")
    Else
      StreamWrite.WriteLine("N")
    End If
    StreamWrite.Write("READONLY ")
    If AttributeReadOnly = PadsOptionalBoolean.Yes Then
      StreamWrite.WriteLine("Y")
    Else
      StreamWrite.WriteLine("N")
    End If
    StreamWrite.Write("SYSTEM ")
    If System = PadsOptionalBoolean.Yes Then
      StreamWrite.WriteLine("Y")
    Else
      StreamWrite.WriteLine("N")
    End If
    StreamWrite.Write("HIDDEN ")
    If Hidden = PadsOptionalBoolean.Yes Then
      StreamWrite.WriteLine("Y")
    Else
      StreamWrite.WriteLine("N")
    End If
    StreamWrite.WriteLine("}")
  End Sub

  Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
    MyBase.New(Format, rUnits, sUnits, eUnits)
  End Sub
End Class

''' <summary>
''' Base for dictionary entries: holds the name, the inheritance list and the four flags every entry
''' subclass reads and writes; its own Read and Write do nothing and are overridden per TYPE.
''' </summary>
Public Class PadsAttributeEntry
  Inherits PCBAtom

  Private pae_Name As String
  Public Property Name() As String
    Get
      Name = pae_Name
    End Get
    Set(ByVal value As String)
      pae_Name = value
    End Set
  End Property

  ''' <summary>
  ''' Read_Attribute chooses the subclass from the TYPE line and does not assign this property.
  ''' </summary>
  Private pae_Type As PadsAttributeType
  Public Property Type() As PadsAttributeType
    Get
      Type = pae_Type
    End Get
    Set(ByVal value As PadsAttributeType)
      pae_Type = value
    End Set
  End Property

  ''' <summary>
  ''' Stays Nothing until the first Add_Inheritance, and the writers test for Nothing to decide
  ''' whether to emit an INHERITANCE line.
  ''' </summary>
  Private pae_Inheritances As List(Of String)
  Public Property Inheritances() As List(Of String)
    Get
      Inheritances = pae_Inheritances
    End Get
    Set(ByVal value As List(Of String))
      pae_Inheritances = value
    End Set
  End Property
  ''' <summary>
  ''' Returns 0 rather than failing when no list has been created.
  ''' </summary>
  Public Function Num_Inheritance() As Integer
    Num_Inheritance = 0
    If Inheritances IsNot Nothing Then Num_Inheritance = Inheritances.Count
  End Function
  Public Sub Add_Inheritance(ByVal Inheritance As String)
    If Inheritances Is Nothing Then Inheritances = New List(Of String)
    Inheritances.Add(Inheritance)
  End Sub

  Private pae_ECORegistration As PadsOptionalBoolean
  Public Property ECORegistration() As PadsOptionalBoolean
    Get
      ECORegistration = pae_ECORegistration
    End Get
    Set(ByVal value As PadsOptionalBoolean)
      pae_ECORegistration = value
    End Set
  End Property

  Private pae_AttributeReadOnly As PadsOptionalBoolean
  Public Property AttributeReadOnly() As PadsOptionalBoolean
    Get
      AttributeReadOnly = pae_AttributeReadOnly
    End Get
    Set(ByVal value As PadsOptionalBoolean)
      pae_AttributeReadOnly = value
    End Set
  End Property

  Private pae_System As PadsOptionalBoolean
  Public Property System() As PadsOptionalBoolean
    Get
      System = pae_System
    End Get
    Set(ByVal value As PadsOptionalBoolean)
      pae_System = value
    End Set
  End Property

  Private pae_Hidden As PadsOptionalBoolean
  Public Property Hidden() As PadsOptionalBoolean
    Get
      Hidden = pae_Hidden
    End Get
    Set(ByVal value As PadsOptionalBoolean)
      pae_Hidden = value
    End Set
  End Property

  ''' <summary>
  ''' Returns True without consuming input; a subclass must override it to read its block.
  ''' </summary>
  Public Overridable Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
    Read = True
  End Function
  Public Overridable Sub Write(ByRef StreamWrite As StreamWriter)

  End Sub

  Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
    MyBase.New(Format, rUnits, sUnits, eUnits)
  End Sub
End Class


''' <summary>
''' Holds the attribute entries in the order read and reads or writes the whole ATTRIBUTES
''' DICTIONARY block.
''' </summary>
Public Class PadsAttributesDictionary
  Inherits PCBAtom

  ''' <summary>
  ''' Created lazily by Add, so it stays Nothing for a dictionary with no entries.
  ''' </summary>
  Private pad_Entries As List(Of PadsAttributeEntry)
  Public Property Entries() As List(Of PadsAttributeEntry)
    Get
      Entries = pad_Entries
    End Get
    Set(ByVal value As List(Of PadsAttributeEntry))
      pad_Entries = value
    End Set
  End Property

  Public Function Num_Entries() As Integer
    Num_Entries = 0
    If Entries IsNot Nothing Then Num_Entries = Entries.Count
  End Function

  Public Sub Add(ByVal Entry As PadsAttributeEntry)
    If Entries Is Nothing Then Entries = New List(Of PadsAttributeEntry)
    Entries.Add(Entry)
  End Sub

  ''' <summary>
  ''' Expects MyLine on an ATTRIBUTE line: the keyword is dropped and the rest of the line after
  ''' whitespace becomes the entry name, so names may contain spaces. The next line must be {, and
  ''' the TYPE line after it picks the subclass; that Read stops on }, which ends this loop, and the
  ''' final ReadLine leaves MyLine on the line after the block.
  ''' </summary>
  Public Overridable Function Read_Attribute(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
    Dim Junk As String = ""
    Dim EntryName As String = ""

    Parser.Parse_String(MyLine, Junk, StringType.NoQuotes, OptionalType.NotOptionalProp)
    Parser.Eat_White_Space(MyLine)
    EntryName = MyLine
    MyLine = Parser.ReadLine

    If MyLine.StartsWith("{") Then
      MyLine = Parser.ReadLine
      While Not MyLine.StartsWith("}")
        ' Only a TYPE line is accepted as the first line inside the braces; anything else throws
        ' before any entry is created.
        If MyLine.StartsWith("TYPE FREETEXT") Then
          ' Each entry gets this dictionary's format and unit settings and its name before its
          ' Read runs, and is added only after reading finishes.
          Dim E As New PadsAttributeFreeText(Format, ReadUnits, StoreUnits, ExtractUnits)
          E.Name = EntryName
          E.Read(MyLine, Parser)
          Add(E)
        ElseIf MyLine.StartsWith("TYPE BOOLEAN") Then
          Dim E As New PadsAttributeEntryBoolean(Format, ReadUnits, StoreUnits, ExtractUnits)
          E.Name = EntryName
          E.Read(MyLine, Parser)
          Add(E)
        ElseIf MyLine.StartsWith("TYPE FLOAT") Then
          Dim E As New PadsAttributeEntryFloat(Format, ReadUnits, StoreUnits, ExtractUnits)
          E.Name = EntryName
          E.Read(MyLine, Parser)
          Add(E)
        ElseIf MyLine.StartsWith("TYPE INTEGER") Then
          Dim E As New PadsAttributeEntryInteger(Format, ReadUnits, StoreUnits, ExtractUnits)
          E.Name = EntryName
          E.Read(MyLine, Parser)
          Add(E)
        ElseIf MyLine.StartsWith("TYPE LIST") Then
          Dim E As New PadsAttributeEntryList(Format, ReadUnits, StoreUnits, ExtractUnits)
          E.Name = EntryName
          E.Read(MyLine, Parser)
          Add(E)
        ElseIf MyLine.StartsWith("TYPE QUANTITY") Then
          Dim E As New PadsAttributeEntryQuantity(Format, ReadUnits, StoreUnits, ExtractUnits)
          E.Name = EntryName
          E.Read(MyLine, Parser)
          Add(E)
        Else
          Throw New System.Exception
        End If
      End While
    Else
      ' A missing opening brace after the ATTRIBUTE line aborts the parse.
      Throw New System.Exception
    End If
    MyLine = Parser.ReadLine
    Read_Attribute = True
  End Function

  ''' <summary>
  ''' The current line, normally the ATTRIBUTES DICTIONARY header that Write produces, is discarded
  ''' unchecked, and the next line must be {. Each Read_Attribute call advances MyLine past its own
  ''' block, so this loop has no ReadLine of its own; on return MyLine is the line after the closing
  ''' brace.
  ''' </summary>
  Public Overridable Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
    MyLine = Parser.ReadLine
    If MyLine.StartsWith("{") Then
      MyLine = Parser.ReadLine
      While Not MyLine.StartsWith("}")
        If MyLine.StartsWith("ATTRIBUTE") Then
          Read_Attribute(MyLine, Parser)
        Else
          Throw New System.Exception
        End If
      End While
    Else
      Throw New System.Exception
    End If
    MyLine = Parser.ReadLine
    Read = True
  End Function

  ''' <summary>
  ''' Writes each entry through its overridden Write in list order; with no entries the header and
  ''' an empty brace pair are still written.
  ''' </summary>
  Public Overridable Sub Write(ByRef StreamWrite As StreamWriter)
    StreamWrite.WriteLine("ATTRIBUTES DICTIONARY")
    StreamWrite.WriteLine("{")
    Dim E As PadsAttributeEntry
    If Entries IsNot Nothing Then
      For Each E In Entries
        E.Write(StreamWrite)
      Next
    End If
    StreamWrite.WriteLine("}")
  End Sub
  Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
    MyBase.New(Format, rUnits, sUnits, eUnits)
  End Sub
End Class


''' <summary>
''' One attribute assignment line: a name token followed by a free-text value.
''' </summary>
Public Class PadsAttributeValue
  Inherits PCBAtom

  Private pav_Attribute As String
  Public Property Attribute() As String
    Get
      Attribute = pav_Attribute
    End Get
    Set(ByVal value As String)
      pav_Attribute = value
    End Set
  End Property

  Private pav_Value As String
  Public Property Value() As String
    Get
      Value = pav_Value
    End Get
    Set(ByVal value As String)
      pav_Value = value
    End Set
  End Property

  ''' <summary>
  ''' The first token becomes Attribute and the whole remainder after leading whitespace becomes
  ''' Value, so "Cost 1.5 each" gives Attribute Cost and Value "1.5 each". Advancing to the next
  ''' line before returning is what moves the caller's loop forward.
  ''' </summary>
  Public Overridable Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
    Parser.Parse_String(MyLine, Attribute, StringType.NoQuotes, OptionalType.NotOptionalProp)
    Parser.Eat_White_Space(MyLine)
    Value = MyLine
    MyLine = Parser.ReadLine
    Read = True
  End Function
  ''' <summary>
  ''' Writes name, one space and value, which Read splits back the same way.
  ''' </summary>
  Public Overridable Sub Write(ByRef StreamWrite As StreamWriter)
    StreamWrite.Write(Attribute)
    StreamWrite.Write(" ")
    StreamWrite.WriteLine(Value)
  End Sub
  Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
    MyBase.New(Format, rUnits, sUnits, eUnits)
  End Sub
End Class

''' <summary>
''' An item header line followed by its brace-delimited list of attribute values.
''' </summary>
Public Class PadsAttributeValues
  Inherits PCBAtom

  Private pav_ItemName As String
  Public Property ItemName() As String
    Get
      ItemName = pav_ItemName
    End Get
    Set(ByVal value As String)
      pav_ItemName = value
    End Set
  End Property
  Private pav_ItemValue As String
  Public Property ItemValue() As String
    Get
      ItemValue = pav_ItemValue
    End Get
    Set(ByVal value As String)
      pav_ItemValue = value
    End Set
  End Property

  Private pav_AttributeValues As List(Of PadsAttributeValue)
  Public Property AttributeValues() As List(Of PadsAttributeValue)
    Get
      AttributeValues = pav_AttributeValues
    End Get
    Set(ByVal value As List(Of PadsAttributeValue))
      pav_AttributeValues = value
    End Set
  End Property
  Public Function Num_AttributeValues() As Integer
    Num_AttributeValues = 0
    If AttributeValues IsNot Nothing Then Num_AttributeValues = AttributeValues.Count
  End Function
  Public Sub Add(ByVal AttributeValue As PadsAttributeValue)
    If AttributeValues Is Nothing Then AttributeValues = New List(Of PadsAttributeValue)
    AttributeValues.Add(AttributeValue)
  End Sub

  ''' <summary>
  ''' The header line gives ItemName as its first token and ItemValue as the rest. Each line inside
  ''' the braces becomes one PadsAttributeValue whose Read advances the line, so an empty block just
  ''' reads { then }; no keyword is checked, so any line other than } is taken as a value. Returns
  ''' with MyLine after the closing brace.
  ''' </summary>
  Public Overridable Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
    Dim Junk As String = ""
    Dim AV As PadsAttributeValue

    Parser.Parse_String(MyLine, ItemName, StringType.NoQuotes, OptionalType.NotOptionalProp)
    Parser.Eat_White_Space(MyLine)
    ItemValue = MyLine
    MyLine = Parser.ReadLine

    If MyLine.StartsWith("{") Then
      MyLine = Parser.ReadLine
      While Not MyLine.StartsWith("}")
        AV = New PadsAttributeValue(Format, ReadUnits, StoreUnits, ExtractUnits)
        AV.Read(MyLine, Parser)
        Add(AV)
      End While
    Else
      Throw New System.Exception
    End If
    MyLine = Parser.ReadLine
    Read = True
  End Function
  Public Overridable Sub Write(ByRef StreamWrite As StreamWriter)
    ' The header is rebuilt as name, a single space and value, so any extra spacing between them
    ' in the input is not kept.
    StreamWrite.WriteLine(ItemName & " " & ItemValue)
    StreamWrite.WriteLine("{")
    Dim AV As PadsAttributeValue
    If AttributeValues IsNot Nothing Then
      For Each AV In AttributeValues
        AV.Write(StreamWrite)
      Next
    End If
    StreamWrite.WriteLine("}")

  End Sub
  Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
    MyBase.New(Format, rUnits, sUnits, eUnits)
  End Sub
End Class
