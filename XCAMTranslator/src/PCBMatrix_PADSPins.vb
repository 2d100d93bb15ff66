' Models four pieces of a PADS-style part type as PCBAtom subclasses: a name/value attribute, a
' dotted gate-pin token, a gate header that owns its pins, and a SIGPIN line. Each class has a
' Read that pulls values out of MyLine through PCBParser and a Write that emits the same layout to
' a StreamWriter. PadsGate creates its PadsGatePin children with its own Format and units, and its
' SetFormat passes the format down to them. PadsAttribute also moves data to and from PartData's
' parallel attribute arrays. Option Compare Text makes every string comparison and Select Case
' here case-insensitive, so a pin type letter "s" matches "S".
Option Compare Text
Imports PrilaRo

'----------------------------------------------------------------------------------------------------------------------
Public Class PadsAttribute
    Inherits PCBAtom
    ''' <summary>
    ''' Read stores the name as the parser returns it, Import strips one pair of surrounding double
    ''' quotes, and Write always adds the quotes back.
    ''' </summary>
    Public Property Name() As String
        Get
            Return pa_Name
        End Get
        Set(ByVal value As String)
            pa_Name = value
        End Set
    End Property
    Public Property Value() As String
        Get
            Return pa_Value
        End Get
        Set(ByVal value As String)
            pa_Value = value
        End Set
    End Property
    Private pa_Name As String
    Private pa_Value As String
    ''' <summary>
    ''' Replaces the format inherited from PCBAtom so the attribute follows the part type that owns
    ''' it.
    ''' </summary>
    Public Sub SetFormat(ByVal PartTypeFormat As PCBFormat)
        Format = PartTypeFormat
    End Sub
    ''' <summary>
    ''' Loads entry Index from PartData's parallel name and value arrays, so Index must be a valid
    ''' position in both arrays.
    ''' </summary>
    Public Sub Import(ByRef pData As PartData, ByVal Index As Integer)
        ' Matches only when the whole name starts and ends with a double quote. A name stored with
        ' quotes around Geometry.Height becomes Geometry.Height, and an unquoted name is kept as
        ' is.
        Dim re As New System.Text.RegularExpressions.Regex("^""(.*?)""$")
        Dim match As System.Text.RegularExpressions.Match

        Dim group As System.Text.RegularExpressions.Group
        Dim cc As System.Text.RegularExpressions.CaptureCollection
        Dim c As System.Text.RegularExpressions.Capture

        Name = pData.int_part_attributes_name(Index)
        match = re.Match(Name)
        If (match.Success) Then
            group = match.Groups(1)
            cc = group.Captures
            c = cc.Item(0)
            Name = c.ToString

        End If
        ' The value is copied without any quote handling.
        Value = pData.int_part_attributes_value(Index)
        
    End Sub
    ''' <summary>
    ''' Writes into slot int_part_attributes_count, growing both arrays so that index exists. The
    ''' count is not advanced here, so the caller must increase it before the next Export or this
    ''' slot is overwritten.
    ''' </summary>
    Public Sub Export(ByRef pData As PartData)
        With pData
            ReDim Preserve .int_part_attributes_name(pData.int_part_attributes_count)
            pData.int_part_attributes_name(pData.int_part_attributes_count) = Name
            ReDim Preserve .int_part_attributes_value(pData.int_part_attributes_count)
            pData.int_part_attributes_value(pData.int_part_attributes_count) = Value
            ' A Geometry.Height attribute is also copied into the dedicated geometry-height field,
            ' and its flag is set. Option Compare Text means this test ignores case.
            If Name = "Geometry.Height" Then pData.int_part_geometryheight = Value : pData.int_part_geometryheight_att = True
        End With
    End Sub
    ''' <summary>
    ''' Takes the attribute name as a normal string, then treats everything the parser leaves in
    ''' MyLine as the value. The function always returns True and leaves MyLine on the following
    ''' line.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim re As System.Text.RegularExpressions.Regex
        Dim match As System.Text.RegularExpressions.Match

        Dim group As System.Text.RegularExpressions.Group
        Dim cc As System.Text.RegularExpressions.CaptureCollection
        Dim c As System.Text.RegularExpressions.Capture

        Parser.Parse_String(MyLine, Name, StringType.Normal, OptionalType.NotOptionalProp)
        ' The leading \s* and the lazy group before \s*$ trim both ends. The pattern can match an
        ' empty string, so it always succeeds. For example, "  12.5 mil  " gives "12.5 mil", and
        ' an empty remainder gives "".
        re = New System.Text.RegularExpressions.Regex("\s*(.*?)\s*$")
        match = re.Match(MyLine)
        If (match.Success) Then
            group = match.Groups(1)
            cc = group.Captures
            c = cc.Item(0)
            Value = c.ToString

        End If
        MyLine = Parser.ReadLine
        Read = True
    End Function
    ''' <summary>
    ''' Visual Basic compares Nothing to a string as an empty string, so each part is skipped when
    ''' it is either Nothing or "". A line is still ended even when both parts are empty.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        If Name <> Nothing Then
            StreamWrite.Write("""")
            StreamWrite.Write(Name)
            StreamWrite.Write("""")
        End If
        If Value <> Nothing Then
            StreamWrite.Write(" ")
            StreamWrite.Write(Value)
        End If
        StreamWrite.WriteLine()
    End Sub
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
'----------------------------------------------------------------------------------------------------------------------
Public Class PadsGatePin
    Inherits PCBAtom
    Public Property PinNumber() As String
        Get
            Return pgp_PinNumber
        End Get
        Set(ByVal value As String)
            pgp_PinNumber = value
        End Set
    End Property
    Public Property SwapType() As Integer
        Get
            Return pgp_SwapType
        End Get
        Set(ByVal value As Integer)
            pgp_SwapType = value
        End Set
    End Property
    Public Property PinType() As PadsPinType
        Get
            Return pgp_PinType
        End Get
        Set(ByVal value As PadsPinType)
            pgp_PinType = value
        End Set
    End Property
    Public Property FunctionName() As String
        Get
            Return pgp_FunctionName
        End Get
        Set(ByVal value As String)
            pgp_FunctionName = value
        End Set
    End Property
    Private pgp_PinNumber As String
    Private pgp_SwapType As Integer
    Private pgp_PinType As PadsPinType
    Private pgp_FunctionName As String

    Public Sub SetFormat(ByVal PartTypeFormat As PCBFormat)
        Format = PartTypeFormat
    End Sub
    ''' <summary>
    ''' Parses a dotted token of pin number, swap type, pin-type letter and an optional function
    ''' name. For example, "3.1.S" gives PinNumber "3", SwapType 1 and SourcePin, while "12.0.L.CLK"
    ''' also sets FunctionName to "CLK". MyLine is not advanced here, so the caller decides when to
    ''' read a new line.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim PinNumberSwap As String = ""
        Dim CharCount As Integer = 0
        Dim Substr As String = ""
        Dim Tokens() As String

        Parser.Parse_String(MyLine, Substr, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Tokens = Substr.Split("."c)
        PinNumber = Tokens(0)
        ' Convert.ToInt16 throws on a non-numeric or out-of-range swap type, and a token with
        ' fewer than three parts throws on the missing index.
        SwapType = Convert.ToInt16(Tokens(1))
        ' An unlisted letter leaves PinType at its previous value.
        Select Case Tokens(2)
            Case "S"
                PinType = PadsPinType.SourcePin
            Case "B"
                PinType = PadsPinType.BidirectionalPin
            Case "C"
                PinType = PadsPinType.OpenCollectorPinOrTieableSourcePin
            Case "T"
                PinType = PadsPinType.TriStatePin
            Case "L"
                PinType = PadsPinType.LoadPin
            Case "Z"
                PinType = PadsPinType.TerminatorPin
            Case "P"
                PinType = PadsPinType.PowerPin
            Case "G"
                PinType = PadsPinType.GroundPin
            Case "U"
                PinType = PadsPinType.UndefinedPin
        End Select
        ' Only a token of exactly four parts sets FunctionName. A function name that itself
        ' contains dots makes more tokens and is not stored.
        If Tokens.Length = 4 Then FunctionName = Tokens(3)
        Read = True
    End Function
    ''' <summary>
    ''' Writes the token in the same dotted order that Read expects, with no trailing space or
    ''' newline. PadsGate.Write supplies the separators between pins.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)

        If PinNumber <> Nothing Then
            StreamWrite.Write(PinNumber)
        End If
        StreamWrite.Write(".")
        StreamWrite.Write(Convert.ToString(SwapType))
        StreamWrite.Write(".")
        Select Case PinType
            Case PadsPinType.SourcePin
                StreamWrite.Write("S")
            Case PadsPinType.BidirectionalPin
                StreamWrite.Write("B")
            Case PadsPinType.OpenCollectorPinOrTieableSourcePin
                StreamWrite.Write("C")
            Case PadsPinType.TriStatePin
                StreamWrite.Write("T")
            Case PadsPinType.LoadPin
                StreamWrite.Write("L")
            Case PadsPinType.TerminatorPin
                StreamWrite.Write("Z")
            Case PadsPinType.PowerPin
                StreamWrite.Write("P")
            Case PadsPinType.GroundPin
                StreamWrite.Write("G")
            Case PadsPinType.UndefinedPin
                StreamWrite.Write("U")
        End Select
        If FunctionName <> Nothing Then
            StreamWrite.Write(".")
            StreamWrite.Write(FunctionName)
        End If
    End Sub
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
'----------------------------------------------------------------------------------------------------------------------
Public Class PadsGate
    Inherits PCBAtom
    Public Property GateSwapType() As Integer
        Get
            Return pg_GateSwapType
        End Get
        Set(ByVal value As Integer)
            pg_GateSwapType = value
        End Set
    End Property
    Public Property GatePins() As List(Of PadsGatePin)
        Get
            Return pg_GatePins
        End Get
        Set(ByVal value As List(Of PadsGatePin))
            pg_GatePins = value
        End Set
    End Property
    Private pg_GateSwapType As Integer
    Private pg_GatePins As List(Of PadsGatePin)
    ''' <summary>
    ''' Returns 0 when no pin list has been created yet, so Write can report an empty gate without
    ''' checking for Nothing.
    ''' </summary>
    Private Function Num_GatePins() As Integer
        Dim nItem As Integer = 0
        If GatePins IsNot Nothing Then
            nItem = GatePins.Count
        End If
        Num_GatePins = nItem
    End Function
    ''' <summary>
    ''' Creates the list on first use, so a gate read with no pins keeps GatePins as Nothing.
    ''' </summary>
    Private Sub Add(ByVal GatePin As PadsGatePin)
        If GatePins Is Nothing Then GatePins = New List(Of PadsGatePin)
        GatePins.Add(GatePin)
    End Sub
    Public Sub SetFormat(ByVal PartTypeFormat As PCBFormat)
        Format = PartTypeFormat
        Dim aGatePin As PadsGatePin
        If GatePins IsNot Nothing Then
            For Each aGatePin In GatePins
                aGatePin.SetFormat(PartTypeFormat)
            Next
        End If

    End Sub
    ''' <summary>
    ''' Reads a header of tag, gate swap type and pin count, then reads that many pin tokens, which
    ''' may be spread over several lines.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim tag As String = ""
        Dim NumGatePins As Integer = 0
        Parser.Parse_Tag(MyLine, tag, OptionalType.NotOptionalProp)
        Parser.Parse_Integer(MyLine, GateSwapType, OptionalType.NotOptionalProp)
        Parser.Parse_Integer(MyLine, NumGatePins, OptionalType.NotOptionalProp)
        MyLine = Parser.ReadLine

        ' Several pins share one line, because Write puts up to six on each line. A new line is
        ' fetched only once the current one is used up or blank.
        For i As Integer = 1 To NumGatePins
            ' skip blank lines between the gate pins
            Do While MyLine = ""
                MyLine = Parser.ReadLine
            Loop
            ' Each pin takes this gate's Format and its read, store and extract units.
            Dim myGatePin As New PadsGatePin(Format, ReadUnits, StoreUnits, ExtractUnits)
            myGatePin.Read(MyLine, Parser)
            Add(myGatePin)
        Next
        ' After the last pin, this moves past the final pin line. With zero pins it is skipped,
        ' because the header's ReadLine has already advanced.
        If NumGatePins > 0 Then MyLine = Parser.ReadLine
        Read = True
    End Function
    ''' <summary>
    ''' Writes the header line, then the pins six per line. With 8 pins, pins 1 to 6 are separated
    ''' by spaces and end with a newline after pin 6, then pins 7 and 8 end with a newline after pin
    ''' 8. With no pins, only the header is written.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        StreamWrite.Write("G")
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(GateSwapType))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Num_GatePins()))
        StreamWrite.WriteLine()

        Dim count As Integer = 1
        If GatePins IsNot Nothing Then
            For Each gatepin As PadsGatePin In GatePins
                gatepin.Write(StreamWrite)

                ' The newline comes after every sixth pin and after the last pin. Every other pin
                ' is followed by a single space.
                If count Mod 6 = 0 Or count = GatePins.Count Then
                    StreamWrite.WriteLine()
                Else
                    StreamWrite.Write(" ")
                End If
                count += 1

            Next
        End If
    End Sub
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class
'----------------------------------------------------------------------------------------------------------------------
Public Class PadsSignalPin
    Inherits PCBAtom
    Public Property PinNumber() As String
        Get
            Return psp_PinNumber
        End Get
        Set(ByVal value As String)
            psp_PinNumber = value
        End Set
    End Property
    Public Property Width() As Double
        Get
            Return psp_Width
        End Get
        Set(ByVal value As Double)
            psp_Width = value
        End Set
    End Property
    Public Property SignalName() As String
        Get
            Return psp_SignalName
        End Get
        Set(ByVal value As String)
            psp_SignalName = value
        End Set
    End Property
    Private psp_PinNumber As String
    Private psp_Width As Double
    Private psp_SignalName As String

    Public Sub SetFormat(ByVal PartTypeFormat As PCBFormat)
        Format = PartTypeFormat
    End Sub
    ''' <summary>
    ''' Expects a line of the form tag, pin number, width, signal name. The leading tag is read and
    ''' discarded, and MyLine moves to the next line.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

        Dim tag As String = ""
        Parser.Parse_String(MyLine, tag, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, PinNumber, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Width, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, SignalName, StringType.NoQuotes, OptionalType.NotOptionalProp)
        MyLine = Parser.ReadLine
        Read = True
    End Function

    ''' <summary>
    ''' Writes the SIGPIN keyword, then the pin number and signal name only when they are not
    ''' Nothing or empty. The width is always written, because it is a Double with no empty state.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)

        StreamWrite.Write("SIGPIN")
        If PinNumber <> Nothing Then
            StreamWrite.Write(" ")
            StreamWrite.Write(PinNumber)
        End If

        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Width))

        If SignalName <> Nothing Then
            StreamWrite.Write(" ")
            StreamWrite.Write(SignalName)
        End If

        StreamWrite.WriteLine()
    End Sub
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class
'----------------------------------------------------------------------------------------------------------------------
