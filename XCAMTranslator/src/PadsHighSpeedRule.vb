''' <summary>
''' Holds one high-speed routing rule block. Seven lengths and gaps, plus the shield gap and the
''' match tolerance, pass through ConvertUnits; the delay, capacitance and impedance limits, the
''' shield net name and the tri-state match flag are kept as given. Read consumes a brace-delimited
''' block from a PCBParser, one keyword and value per line, and stores each value through its
''' property, so the setters convert from ReadUnits to StoreUnits. Write emits the same keywords in
''' a fixed order through the getters, which convert from StoreUnits to ExtractUnits. A read
''' followed by a write therefore changes the units of the lengths but not the numbers of the other
''' limits.
''' </summary>
Public Class PadsHighSpeedRule
    Inherits PrilaRo.PCBAtom

    ''' <summary>
    ''' Fields marked Stored Units are already in StoreUnits. Only the properties convert, so code
    ''' in this class that uses a field directly sees stored units, not read or extract units.
    ''' </summary>
    Private phsr_MinLength As Double    'Stored Units
    Private phsr_MaxLength As Double    'Stored Units
    Private phsr_StubLength As Double   'Stored Units
    Private phsr_ParallelLength As Double    'Stored Units
    Private phsr_ParallelGap As Double    'Stored Units
    Private phsr_TandemLength As Double    'Stored Units
    Private phsr_TandemGap As Double    'Stored Units
    ''' <summary>
    ''' Delay, capacitance and impedance limits never pass through ConvertUnits, so the number
    ''' parsed from the file is the number written back.
    ''' </summary>
    Private phsr_MinDelay As Double
    Private phsr_MaxDelay As Double
    Private phsr_MinCapacitance As Double
    Private phsr_MaxCapacitance As Double
    Private phsr_MinImpedance As Double
    Private phsr_MaxImpedance As Double
    ''' <summary>
    ''' Written verbatim after SHIELD_NET. If it is left as Nothing, WriteLine emits only the line
    ''' terminator.
    ''' </summary>
    Private phsr_ShieldNet As String
    Private phsr_ShieldGap As Double    'Stored Units
    ''' <summary>
    ''' Tri-state flag: the None value leaves MATCH_LENGTH out of Write's output, while Yes and No
    ''' write Y or N.
    ''' </summary>
    Private phsr_MatchLength As PadsOptionalBoolean
    Private phsr_MatchLengthTolerance As Double    'Stored Units

    ''' <summary>
    ''' The getter converts StoreUnits to ExtractUnits and the setter converts ReadUnits to
    ''' StoreUnits. Setting 10 and reading it back returns 10 only when ReadUnits and ExtractUnits
    ''' are the same. The other length and gap properties down to TandemGap follow this pattern.
    ''' </summary>
    Public Property MinLength As Double
        Get
            MinLength = ConvertUnits(phsr_MinLength, StoreUnits, ExtractUnits)
        End Get
        Set(value As Double)
            phsr_MinLength = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property MaxLength As Double
        Get
            MaxLength = ConvertUnits(phsr_MaxLength, StoreUnits, ExtractUnits)
        End Get
        Set(value As Double)
            phsr_MaxLength = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property StubLength As Double
        Get
            StubLength = ConvertUnits(phsr_StubLength, StoreUnits, ExtractUnits)
        End Get
        Set(value As Double)
            phsr_StubLength = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property ParallelLength As Double
        Get
            ParallelLength = ConvertUnits(phsr_ParallelLength, StoreUnits, ExtractUnits)
        End Get
        Set(value As Double)
            phsr_ParallelLength = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property ParallelGap As Double
        Get
            ParallelGap = ConvertUnits(phsr_ParallelGap, StoreUnits, ExtractUnits)
        End Get
        Set(value As Double)
            phsr_ParallelGap = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property TandemLength As Double
        Get
            TandemLength = ConvertUnits(phsr_TandemLength, StoreUnits, ExtractUnits)
        End Get
        Set(value As Double)
            phsr_TandemLength = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property TandemGap As Double
        Get
            TandemGap = ConvertUnits(phsr_TandemGap, StoreUnits, ExtractUnits)
        End Get
        Set(value As Double)
            phsr_TandemGap = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This property and those after it through MaxImpedance are plain pass-throughs with no unit
    ''' handling.
    ''' </summary>
    Public Property MinDelay As Double
        Get
            MinDelay = phsr_MinDelay
        End Get
        Set(value As Double)
            phsr_MinDelay = value
        End Set
    End Property
    Public Property MaxDelay As Double
        Get
            MaxDelay = phsr_MaxDelay
        End Get
        Set(value As Double)
            phsr_MaxDelay = value
        End Set
    End Property
    Public Property MinCapacitance As Double
        Get
            MinCapacitance = phsr_MinCapacitance
        End Get
        Set(value As Double)
            phsr_MinCapacitance = value
        End Set
    End Property
    Public Property MaxCapacitance As Double
        Get
            MaxCapacitance = phsr_MaxCapacitance
        End Get
        Set(value As Double)
            phsr_MaxCapacitance = value
        End Set
    End Property
    Public Property MinImpedance As Double
        Get
            MinImpedance = phsr_MinImpedance
        End Get
        Set(value As Double)
            phsr_MinImpedance = value
        End Set
    End Property
    Public Property MaxImpedance As Double
        Get
            MaxImpedance = phsr_MaxImpedance
        End Get
        Set(value As Double)
            phsr_MaxImpedance = value
        End Set
    End Property
    Public Property ShieldNet As String
        Get
            ShieldNet = phsr_ShieldNet
        End Get
        Set(value As String)
            phsr_ShieldNet = value
        End Set
    End Property
    ''' <summary>
    ''' ShieldGap is converted like the lengths, unlike the neighbouring ShieldNet.
    ''' </summary>
    Public Property ShieldGap As Double
        Get
            ShieldGap = ConvertUnits(phsr_ShieldGap, StoreUnits, ExtractUnits)
        End Get
        Set(value As Double)
            phsr_ShieldGap = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property MatchLength As PadsOptionalBoolean
        Get
            MatchLength = phsr_MatchLength
        End Get
        Set(value As PadsOptionalBoolean)
            phsr_MatchLength = value
        End Set
    End Property
    ''' <summary>
    ''' Converted like the other lengths, independent of whether MatchLength is set.
    ''' </summary>
    Public Property MatchLengthTolerance As Double
        Get
            MatchLengthTolerance = ConvertUnits(phsr_MatchLengthTolerance, StoreUnits, ExtractUnits)
        End Get
        Set(value As Double)
            phsr_MatchLengthTolerance = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

    ''' <summary>
    ''' On entry MyLine is expected to sit on the block's header. The next line must start with "{"
    ''' or an exception is thrown. The function returns True on success and otherwise throws; it
    ''' never returns False.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim MySect As String = ""
        MyLine = Parser.ReadLine
        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine
            ' Keyword lines may come in any order, and a repeated keyword overwrites the earlier
            ' value. Any line that matches no branch throws and aborts the whole read.
            While Not MyLine.StartsWith("}")
                If MyLine.StartsWith("MIN_LENGTH") Then
                    ' The first Parse_String strips the keyword into MySect, which is discarded,
                    ' so the following parse reads the value from the rest of the line.
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' A property passed ByRef is copied in through its getter and, after the call,
                    ' assigned back through its setter. The parsed number is therefore converted
                    ' from ReadUnits to StoreUnits before it reaches the field.
                    Parser.Parse_Double(MyLine, MinLength, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("MAX_LENGTH") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, MaxLength, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("STUB_LENGTH") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, StubLength, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("PARALLEL_LENGTH") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, ParallelLength, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("PARALLEL_GAP") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, ParallelGap, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("TANDEM_LENGTH") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, TandemLength, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("TANDEM_GAP") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, TandemGap, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("MIN_DELAY") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Also passed ByRef, but this setter stores the parsed number unchanged.
                    Parser.Parse_Double(MyLine, MinDelay, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("MAX_DELAY") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, MaxDelay, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("MIN_CAPACITANCE") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, MinCapacitance, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("MAX_CAPACITANCE") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, MaxCapacitance, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("MIN_IMPEDANCE") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, MinImpedance, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("MAX_IMPEDANCE") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, MaxImpedance, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("SHIELD_NET") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' The second Parse_String on the same line takes the net name token, unquoted,
                    ' straight into ShieldNet.
                    Parser.Parse_String(MyLine, ShieldNet, StringType.NoQuotes, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("SHIELD_GAP") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, ShieldGap, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("MATCH_LENGTH_TOLERANCE") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, MatchLengthTolerance, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("MATCH_LENGTH") Then
                    ' Flag parsing is handed to the shared helper on PadsCAMDocument, which
                    ' receives the line, the parser and the property.
                    PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, MatchLength)
                Else
                    Throw New Exception
                End If
                ' Advances only after a recognised line has been consumed. The loop stops at the
                ' first line that begins with "}".
                MyLine = Parser.ReadLine
            End While
        Else
            Throw New Exception
        End If
        ' Steps past the closing brace, so on return MyLine holds the first line after the block
        ' for the caller to examine.
        MyLine = Parser.ReadLine
        Read = True
    End Function

    ''' <summary>
    ''' Writes the header, then every numeric keyword even when its value is zero, in a fixed order.
    ''' MATCH_LENGTH is the only conditional line. Every keyword written matches a branch in Read.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)

        StreamWrite.WriteLine("HIGH_SPEED_RULE :")
        StreamWrite.WriteLine("{")
        ' Lengths are written through the getters and so come out in ExtractUnits.
        StreamWrite.Write("MIN_LENGTH ")
        StreamWrite.WriteLine(Convert.ToString(MinLength))
        StreamWrite.Write("MAX_LENGTH ")
        StreamWrite.WriteLine(Convert.ToString(MaxLength))
        StreamWrite.Write("STUB_LENGTH ")
        StreamWrite.WriteLine(Convert.ToString(StubLength))
        StreamWrite.Write("PARALLEL_LENGTH ")
        StreamWrite.WriteLine(Convert.ToString(ParallelLength))
        StreamWrite.Write("PARALLEL_GAP ")
        StreamWrite.WriteLine(Convert.ToString(ParallelGap))
        StreamWrite.Write("TANDEM_LENGTH ")
        StreamWrite.WriteLine(Convert.ToString(TandemLength))
        StreamWrite.Write("TANDEM_GAP ")
        StreamWrite.WriteLine(Convert.ToString(TandemGap))
        StreamWrite.Write("MIN_DELAY ")
        StreamWrite.WriteLine(Convert.ToString(MinDelay))
        StreamWrite.Write("MAX_DELAY ")
        StreamWrite.WriteLine(Convert.ToString(MaxDelay))
        StreamWrite.Write("MIN_CAPACITANCE ")
        StreamWrite.WriteLine(Convert.ToString(MinCapacitance))
        StreamWrite.Write("MAX_CAPACITANCE ")
        StreamWrite.WriteLine(Convert.ToString(MaxCapacitance))
        StreamWrite.Write("MIN_IMPEDANCE ")
        StreamWrite.WriteLine(Convert.ToString(MinImpedance))
        StreamWrite.Write("MAX_IMPEDANCE ")
        StreamWrite.WriteLine(Convert.ToString(MaxImpedance))
        StreamWrite.Write("SHIELD_NET ")
        StreamWrite.WriteLine(ShieldNet)
        StreamWrite.Write("SHIELD_GAP ")
        StreamWrite.WriteLine(Convert.ToString(ShieldGap))
        ' Omitting None keeps a rule that was read without MATCH_LENGTH free of that line when
        ' written.
        If MatchLength <> PadsOptionalBoolean.None Then
            StreamWrite.Write("MATCH_LENGTH ")
            If MatchLength = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If
        ' The tolerance is written whatever MatchLength holds.
        StreamWrite.Write("MATCH_LENGTH_TOLERANCE ")
        StreamWrite.WriteLine(Convert.ToString(MatchLengthTolerance))
        StreamWrite.WriteLine("}")

    End Sub

    ''' <summary>
    ''' Only forwards the format and the three unit settings to PCBAtom. The fields start at zero,
    ''' Nothing and the zero value of PadsOptionalBoolean.
    ''' </summary>
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class
