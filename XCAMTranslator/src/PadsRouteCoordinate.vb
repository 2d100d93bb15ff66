' Holds one coordinate line of a pin pair: position, layer, segment width and flags, plus an
' optional arc direction, via or jumper reference, thermal mark, teardrop settings and reuse data.
' Read takes the five fixed fields in order, then classifies each remaining token. The via and
' jumper name lists passed down from the route section are checked before the fixed keywords.
' Write rebuilds the line in a fixed order and appends each optional part only when it is set.
Option Compare Text

Public Class PadsRouteCoordinate
    Inherits PrilaRo.PCBAtom

#Region " Private Variables "

    ''' <summary>
    ''' X, Y and SegWidth are held in StoreUnits, and their properties convert on the way in and
    ''' out.
    ''' </summary>
    Private prc_X As Double
    Private prc_Y As Double
    ''' <summary>
    ''' PadsPinPair compares this against the version's terminating layer to find the end of a pin
    ''' pair.
    ''' </summary>
    Private prc_Layer As Integer
    Private prc_SegWidth As Double
    Private prc_Flag As Integer
    Private prc_ArcDir As PrilaRo.Direction
    Private prc_ViaName As String
    Private prc_JumperName As String
    Private prc_JumperFlag As PadsJumperFlag
    Private prc_Thermal As Boolean
    Private prc_Teardrop As Boolean
    ''' <summary>
    ''' A trace marker stays Nothing when that side was not read, which makes Write_Teardrop skip
    ''' it. Widths and lengths are integers and get no unit conversion.
    ''' </summary>
    Private prc_PreviousTrace As String
    Private prc_PreviousWidth As Integer
    Private prc_PreviousLength As Integer
    Private prc_PreviousFlags As PadsTraceModifier
    Private prc_NextTrace As String
    Private prc_NextWidth As Integer
    Private prc_NextLength As Integer
    Private prc_NextFlags As PadsTraceModifier
    ''' <summary>
    ''' Both are filled from one REUSE token, and Write checks only ReuseInstance before emitting
    ''' both.
    ''' </summary>
    Private prc_ReuseInstance As String
    Private prc_ReuseSignal As String

#End Region

#Region " Properties "

    ''' <summary>
    ''' The setter converts from ReadUnits to StoreUnits and the getter from StoreUnits to
    ''' ExtractUnits, so reading back a value set here yields it in ExtractUnits.
    ''' </summary>
    Public Property X() As Double
        Get
            X = MyBase.ConvertUnits(prc_X, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal NewVal As Double)
            prc_X = MyBase.ConvertUnits(NewVal, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    Public Property Y() As Double
        Get
            Y = MyBase.ConvertUnits(prc_Y, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal NewVal As Double)
            prc_Y = MyBase.ConvertUnits(NewVal, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    Public Property Layer() As Integer
        Get
            Layer = prc_Layer
        End Get
        Set(ByVal NewVal As Integer)
            prc_Layer = NewVal
        End Set
    End Property
    Public Property SegWidth() As Double
        Get
            SegWidth = MyBase.ConvertUnits(prc_SegWidth, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal NewVal As Double)
            prc_SegWidth = MyBase.ConvertUnits(NewVal, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    Public Property Flag() As Integer
        Get
            Flag = prc_Flag
        End Get
        Set(ByVal NewVal As Integer)
            prc_Flag = NewVal
        End Set
    End Property
    Public Property ArcDir() As PrilaRo.Direction
        Get
            ArcDir = prc_ArcDir
        End Get
        Set(ByVal NewVal As PrilaRo.Direction)
            prc_ArcDir = NewVal
        End Set
    End Property
    Public Property ViaName() As String
        Get
            ViaName = prc_ViaName
        End Get
        Set(ByVal NewVal As String)
            prc_ViaName = NewVal
        End Set
    End Property
    Public Property JumperName() As String
        Get
            JumperName = prc_JumperName
        End Get
        Set(ByVal NewVal As String)
            prc_JumperName = NewVal
        End Set
    End Property
    Public Property JumperFlag() As PadsJumperFlag
        Get
            JumperFlag = prc_JumperFlag
        End Get
        Set(ByVal NewVal As PadsJumperFlag)
            prc_JumperFlag = NewVal
        End Set
    End Property
    Public Property Thermal() As Boolean
        Get
            Thermal = prc_Thermal
        End Get
        Set(ByVal NewVal As Boolean)
            prc_Thermal = NewVal
        End Set
    End Property
    Public Property Teardrop() As Boolean
        Get
            Teardrop = prc_Teardrop
        End Get
        Set(ByVal NewVal As Boolean)
            prc_Teardrop = NewVal
        End Set
    End Property
    Public Property PreviousTrace() As String
        Get
            PreviousTrace = prc_PreviousTrace
        End Get
        Set(ByVal NewVal As String)
            prc_PreviousTrace = NewVal
        End Set
    End Property
    Public Property PreviousWidth() As Integer
        Get
            PreviousWidth = prc_PreviousWidth
        End Get
        Set(ByVal NewVal As Integer)
            prc_PreviousWidth = NewVal
        End Set
    End Property
    Public Property PreviousLength() As Integer
        Get
            PreviousLength = prc_PreviousLength
        End Get
        Set(ByVal NewVal As Integer)
            prc_PreviousLength = NewVal
        End Set
    End Property
    Public Property PreviousFlags() As PadsTraceModifier
        Get
            PreviousFlags = prc_PreviousFlags
        End Get
        Set(ByVal NewVal As PadsTraceModifier)
            prc_PreviousFlags = NewVal
        End Set
    End Property
    Public Property NextTrace() As String
        Get
            NextTrace = prc_NextTrace
        End Get
        Set(ByVal NewVal As String)
            prc_NextTrace = NewVal
        End Set
    End Property
    Public Property NextWidth() As Integer
        Get
            NextWidth = prc_NextWidth
        End Get
        Set(ByVal NewVal As Integer)
            prc_NextWidth = NewVal
        End Set
    End Property
    Public Property NextLength() As Integer
        Get
            NextLength = prc_NextLength
        End Get
        Set(ByVal NewVal As Integer)
            prc_NextLength = NewVal
        End Set
    End Property
    Public Property NextFlags() As PadsTraceModifier
        Get
            NextFlags = prc_NextFlags
        End Get
        Set(ByVal NewVal As PadsTraceModifier)
            prc_NextFlags = NewVal
        End Set
    End Property
    Public Property ReuseInstance() As String
        Get
            ReuseInstance = prc_ReuseInstance
        End Get
        Set(ByVal NewVal As String)
            prc_ReuseInstance = NewVal
        End Set
    End Property
    Public Property ReuseSignal() As String
        Get
            ReuseSignal = prc_ReuseSignal
        End Get
        Set(ByVal NewVal As String)
            prc_ReuseSignal = NewVal
        End Set
    End Property

#End Region

#Region " Public Functions "
    ''' <summary>
    ''' Returns ViaName when it equals any entry of ViaNames, otherwise Nothing; a Nothing list also
    ''' gives Nothing. Option Compare Text makes the match ignore case, and the result keeps the
    ''' caller's spelling.
    ''' </summary>
    Public Function CheckVia(ByVal ViaName As String, ByVal ViaNames As System.Collections.Generic.List(Of String)) As String
        Dim ThroughHoleVia As String = Nothing
        Dim TempString As String

        If (ViaNames IsNot Nothing) Then
            For Each TempString In ViaNames
                If (ViaName = TempString) Then
                    ThroughHoleVia = ViaName
                End If
            Next
        End If
        CheckVia = ThroughHoleVia
    End Function
    ''' <summary>
    ''' Same lookup as CheckVia, against the jumper list: returns the token on a case-insensitive
    ''' match, or Nothing on no match or a Nothing list.
    ''' </summary>
    Public Function CheckJumper(ByVal JumperName As String, ByVal JumperNames As System.Collections.Generic.List(Of String)) As String
        Dim FoundJumper As String = Nothing
        Dim TempString As String

        If (JumperNames IsNot Nothing) Then
            For Each TempString In JumperNames
                If (JumperName = TempString) Then
                    FoundJumper = JumperName
                End If
            Next
        End If
        CheckJumper = FoundJumper
    End Function
    ''' <summary>
    ''' Called after the TEARDROP token. It sets Teardrop, then consumes P and N groups, each made
    ''' of a marker, a width, a length and an optional L, C or A flag. Example: "P 12 30 L N 10 20"
    ''' sets the previous side to 12, 30, Lined and the next side to 10, 20, leaving NextFlags
    ''' unchanged. The first token that is not a group stays in MyLine for Read.
    ''' </summary>
    Public Function Read_TearDrop(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

        Dim ArbitraryString As String = ""

        Teardrop = True
        Parser.Eat_White_Space(MyLine)
        While (MyLine <> "")
            ' The trailing space in the test keeps a longer token that merely begins with P from
            ' being taken as a marker.
            If (MyLine.StartsWith("P ")) Then
                PreviousTrace = "P"
                ' The marker token is parsed into a throwaway string only to remove it from the
                ' line.
                Parser.Parse_String(MyLine, ArbitraryString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                Parser.Parse_Integer(MyLine, PreviousWidth, OptionalType.NotOptionalProp)
                Parser.Parse_Integer(MyLine, PreviousLength, OptionalType.NotOptionalProp)
                Parser.Eat_White_Space(MyLine)
                ' The flag is recognised by its first letter and is consumed only when it starts
                ' with L, C or A. Any other token is left for the next pass.
                If (MyLine <> "") Then
                    If (MyLine.StartsWith("L")) Then
                        PreviousFlags = PadsTraceModifier.Lined
                        Parser.Parse_String(MyLine, ArbitraryString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ElseIf (MyLine.StartsWith("C")) Then
                        PreviousFlags = PadsTraceModifier.Curved
                        Parser.Parse_String(MyLine, ArbitraryString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ElseIf (MyLine.StartsWith("A")) Then
                        PreviousFlags = PadsTraceModifier.AddForAdjustableTeardrop
                        Parser.Parse_String(MyLine, ArbitraryString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    End If
                End If
            ElseIf (MyLine.StartsWith("N ")) Then
                NextTrace = "N"
                Parser.Parse_String(MyLine, ArbitraryString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                Parser.Parse_Integer(MyLine, NextWidth, OptionalType.NotOptionalProp)
                Parser.Parse_Integer(MyLine, NextLength, OptionalType.NotOptionalProp)
                Parser.Eat_White_Space(MyLine)
                If (MyLine <> "") Then
                    If (MyLine.StartsWith("L")) Then
                        NextFlags = PadsTraceModifier.Lined
                        Parser.Parse_String(MyLine, ArbitraryString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ElseIf (MyLine.StartsWith("C")) Then
                        NextFlags = PadsTraceModifier.Curved
                        Parser.Parse_String(MyLine, ArbitraryString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ElseIf (MyLine.StartsWith("A")) Then
                        NextFlags = PadsTraceModifier.AddForAdjustableTeardrop
                        Parser.Parse_String(MyLine, ArbitraryString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    End If
                End If
            Else
                Exit While
            End If
        End While
    End Function
    ''' <summary>
    ''' Writes one teardrop side as marker, width and length, plus a flag letter. It writes nothing
    ''' when Trace is Nothing, and no letter for None or any unlisted flag value.
    ''' </summary>
    Public Sub Write_Teardrop(ByVal StreamWrite As System.IO.StreamWriter, ByVal Trace As String, ByVal Width As Integer, ByVal Length As Integer, ByVal Flags As PadsTraceModifier)
        If (Trace <> Nothing) Then
            StreamWrite.Write(" ")
            StreamWrite.Write(Trace)
            StreamWrite.Write(" ")
            StreamWrite.Write(Convert.ToString(Width))
            StreamWrite.Write(" ")
            StreamWrite.Write(Convert.ToString(Length))
            Select Case Flags
                Case PadsTraceModifier.None

                Case PadsTraceModifier.Lined
                    StreamWrite.Write(" ")
                    StreamWrite.Write("L")
                Case PadsTraceModifier.Curved
                    StreamWrite.Write(" ")
                    StreamWrite.Write("C")
                Case PadsTraceModifier.AddForAdjustableTeardrop
                    StreamWrite.Write(" ")
                    StreamWrite.Write("A")
            End Select
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Parses X, Y, Layer, SegWidth and Flag in that order, then walks the rest of the line token
    ''' by token. Tokens that match nothing are dropped. Example: "100 200 1 10 0 CW THERMAL" gives
    ''' X 100, Y 200, Layer 1, SegWidth 10 and Flag 0 in read units, ArcDir Clockwise and Thermal
    ''' True. The call ends by loading the next line into MyLine, which is how PadsPinPair advances.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser, ByVal ViaNames As System.Collections.Generic.List(Of String), ByVal JumperNames As System.Collections.Generic.List(Of String)) As Boolean

        Dim Scrap As String = ""
        Dim TempString As String = ""
        Dim ThroughHoleVia As String = ""
        Dim FoundJumper As String = ""

        Parser.Parse_Double(MyLine, Me.X, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Me.Y, OptionalType.NotOptionalProp)
        Parser.Parse_Integer(MyLine, Me.Layer, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Me.SegWidth, OptionalType.NotOptionalProp)
        Parser.Parse_Integer(MyLine, Me.Flag, OptionalType.NotOptionalProp)
        Parser.Eat_White_Space(MyLine)


        While (MyLine <> "")
            Parser.Eat_White_Space(MyLine)
            ' Each pass consumes at least one token, so MyLine shrinks until it is empty; keyword
            ' branches may take further tokens.
            Parser.Parse_String(MyLine, Scrap, StringType.NoQuotes, OptionalType.NotOptionalProp)
            ' The via lookup runs first, so a name present in both lists is taken as a via and the
            ' jumper lookup is skipped.
            ThroughHoleVia = CheckVia(Scrap, ViaNames)
            FoundJumper = Nothing
            If (ThroughHoleVia = Nothing) Then FoundJumper = CheckJumper(Scrap, JumperNames)
            If (ThroughHoleVia <> Nothing) Then
                Me.ViaName = ThroughHoleVia
            ElseIf (FoundJumper <> Nothing) Then
                Me.JumperName = FoundJumper
                ' A jumper name is followed by one tag: E marks the ending pin and any other tag
                ' the starting pin. Example: "J1 E" with J1 in JumperNames sets JumperName J1 and
                ' EndingJumperPin.
                Parser.Parse_Tag(MyLine, TempString, OptionalType.NotOptionalProp)
                Me.JumperFlag = PadsJumperFlag.StartingJumperPin
                If (TempString = "E") Then
                    Me.JumperFlag = PadsJumperFlag.EndingJumperPin
                End If
            ElseIf (Scrap = "CW") Then
                ' The keyword tests use = under Option Compare Text, so they ignore case.
                Me.ArcDir = PrilaRo.Direction.Clockwise
            ElseIf (Scrap = "CCW") Then
                Me.ArcDir = PrilaRo.Direction.CounterClockwise
            ElseIf (Scrap = "THERMAL") Then
                Me.Thermal = True
            ElseIf (Scrap = "TEARDROP") Then
                Read_TearDrop(MyLine, Parser)
            ElseIf (Scrap = "REUSE") Then
                ' REUSE is followed by exactly two tokens: the instance, then the signal.
                Parser.Parse_String(MyLine, Me.ReuseInstance, StringType.NoQuotes, OptionalType.NotOptionalProp)
                Parser.Parse_String(MyLine, Me.ReuseSignal, StringType.NoQuotes, OptionalType.NotOptionalProp)
            End If
        End While
        MyLine = Parser.ReadLine()

        Read = True
    End Function
    ''' <summary>
    ''' Emits the fields in the order Read accepts them: X, Y, Layer, SegWidth, Flag, arc direction,
    ''' via, jumper with S or E, THERMAL, TEARDROP with its sides, and REUSE. X, Y and SegWidth come
    ''' out in ExtractUnits through their getters.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        ' Target columns handed to Add_Space after X and after Y.
        Const StartXY As Integer = 7
        Const StartFlags As Integer = 15
        Dim Column As Integer = 0

        ' Column counts the characters written on this line and is passed to Add_Space with a
        ' target. Example: an X of 1000 adds 4 before the call with StartXY 7.
        Column += Convert.ToString(Me.X).Length
        StreamWrite.Write(Convert.ToString(Me.X))
        PadsAsciiHeaderSection.Add_Space(StreamWrite, Column, StartXY)

        ' Y's length is added to whatever Column holds after the first Add_Space call.
        Column += Convert.ToString(Me.Y).Length
        StreamWrite.Write(Convert.ToString(Me.Y))
        PadsAsciiHeaderSection.Add_Space(StreamWrite, Column, StartFlags)

        StreamWrite.Write(Convert.ToString(Me.Layer))
        StreamWrite.Write(" " + Convert.ToString(Me.SegWidth))
        StreamWrite.Write(" " + Convert.ToString(Me.Flag))
        ' ArcDir None writes nothing, and any value other than Clockwise is written as CCW.
        If (Me.ArcDir <> PrilaRo.Direction.None) Then
            If (Me.ArcDir = PrilaRo.Direction.Clockwise) Then
                StreamWrite.Write(" CW")
            Else
                StreamWrite.Write(" CCW")
            End If
        End If
        If (Me.ViaName <> Nothing) Then
            StreamWrite.Write(" " + Me.ViaName)
        End If
        If (Me.JumperName <> Nothing) Then
            StreamWrite.Write(" " + Me.JumperName)
            ' Any JumperFlag other than StartingJumperPin is written as E.
            If (Me.JumperFlag = PadsJumperFlag.StartingJumperPin) Then
                StreamWrite.Write(" S")
            Else
                StreamWrite.Write(" E")
            End If
        End If
        If (Me.Thermal = True) Then StreamWrite.Write(" THERMAL")
        ' Both sides are passed, and Write_Teardrop drops a side whose marker was never read.
        If (Me.Teardrop = True) Then
            StreamWrite.Write(" TEARDROP")
            Write_Teardrop(StreamWrite, Me.PreviousTrace, Me.PreviousWidth, Me.PreviousLength, Me.PreviousFlags)
            Write_Teardrop(StreamWrite, Me.NextTrace, Me.NextWidth, Me.NextLength, Me.NextFlags)
        End If
        ' ReuseSignal is written whenever ReuseInstance is set, since Read fills both from one
        ' REUSE token.
        If (Me.ReuseInstance <> Nothing) Then
            StreamWrite.Write(" REUSE " + Me.ReuseInstance + " " + Me.ReuseSignal)
        End If

        StreamWrite.WriteLine()
    End Sub

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
