' Holds free-text items of a board layout file and converts them between a library line layout and
' an ASCII line layout. PadsText keeps one item: coordinates, size and line width are stored in
' StoreUnits, converted from ReadUnits when set and to ExtractUnits when read back. Its Read and
' Write dispatch on the file version to a matching private reader or writer. PadsAsciiTextSection
' reads a text section line by line, creating a PadsText for each non-blank, non-remark line,
' until another section header appears. Its writer emits the section header and remark lines, then
' each item in list order. Option Compare Text makes every = and Select Case string comparison
' here case-insensitive, so tags such as "left" or "reuse" also match.
Option Compare Text

Imports System.IO
Imports System.Text.RegularExpressions
Imports ConfigDLL

Imports PrilaRo

Public Class PadsText
    Inherits PCBAtom

    ''' <summary>
    ''' Stored in StoreUnits; the X property converts on every get and set.
    ''' </summary>
    Private pt_X As Double
    Private pt_Y As Double
    Private pt_Rotation As Double
    Private pt_Mirror As Boolean
    Private pt_Size As Double
    Private pt_LineWidth As Double
    Private pt_Layer As Integer
    Private pt_HorizJust As PadsHorizJust
    Private pt_VertJust As PadsVertJust
    ''' <summary>
    ''' The constructor sets this to -1, which the ASCII writer treats as no dimension to write.
    ''' </summary>
    Private pt_NDim As Integer
    Private pt_ReuseInstance As String
    Private pt_FontStyle As String
    Private pt_FontFace As String
    Private pt_Text As String
    Private pt_Unknown1 As Integer
    Private pt_Unknown2 As Integer
    Private pt_Unknown3 As Integer

    ''' <summary>
    ''' The setter converts from ReadUnits to StoreUnits and the getter converts from StoreUnits to
    ''' ExtractUnits. A value set and then read back comes out in ExtractUnits, not in the units it
    ''' was given in.
    ''' </summary>
    Public Property X() As Double
        Get
            X = ConvertUnits(pt_X, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pt_X = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    Public Property Y() As Double
        Get
            Y = ConvertUnits(pt_Y, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pt_Y = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' Rotation, Layer, Mirror and the remaining non-length properties are stored as given, with no
    ''' unit conversion.
    ''' </summary>
    Public Property Rotation() As Double
        Get
            Rotation = pt_Rotation
        End Get
        Set(ByVal Value As Double)
            pt_Rotation = Value
        End Set
    End Property
    Public Property Mirror() As Boolean
        Get
            Mirror = pt_Mirror
        End Get
        Set(ByVal Value As Boolean)
            pt_Mirror = Value
        End Set
    End Property
    Public Property Size() As Double
        Get
            Size = ConvertUnits(pt_Size, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pt_Size = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    Public Property LineWidth() As Double
        Get
            LineWidth = ConvertUnits(pt_LineWidth, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pt_LineWidth = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    Public Property Layer() As Integer
        Get
            Layer = pt_Layer
        End Get
        Set(ByVal Value As Integer)
            pt_Layer = Value
        End Set
    End Property
    Public Property HorizJust() As PadsHorizJust
        Get
            HorizJust = pt_HorizJust
        End Get
        Set(ByVal Value As PadsHorizJust)
            pt_HorizJust = Value
        End Set
    End Property
    Public Property VertJust() As PadsVertJust
        Get
            VertJust = pt_VertJust
        End Get
        Set(ByVal Value As PadsVertJust)
            pt_VertJust = Value
        End Set
    End Property
    Public Property NDim() As Integer
        Get
            NDim = pt_NDim
        End Get
        Set(ByVal Value As Integer)
            pt_NDim = Value
        End Set
    End Property
    Public Property ReuseInstance() As String
        Get
            ReuseInstance = pt_ReuseInstance
        End Get
        Set(ByVal Value As String)
            pt_ReuseInstance = Value
        End Set
    End Property
    Public Property FontStyle() As String
        Get
            FontStyle = pt_FontStyle
        End Get
        Set(ByVal Value As String)
            pt_FontStyle = Value
        End Set
    End Property
    Public Property FontFace() As String
        Get
            FontFace = pt_FontFace
        End Get
        Set(ByVal Value As String)
            pt_FontFace = Value
        End Set
    End Property
    Public Property Text() As String
        Get
            Text = pt_Text
        End Get
        Set(ByVal Value As String)
            pt_Text = Value
        End Set
    End Property
    Public Property Unknown1() As Integer
        Get
            Unknown1 = pt_Unknown1
        End Get
        Set(ByVal Value As Integer)
            pt_Unknown1 = Value
        End Set
    End Property
    Public Property Unknown2() As Integer
        Get
            Unknown2 = pt_Unknown2
        End Get
        Set(ByVal Value As Integer)
            pt_Unknown2 = Value
        End Set
    End Property
    Public Property Unknown3() As Integer
        Get
            Unknown3 = pt_Unknown3
        End Get
        Set(ByVal Value As Integer)
            pt_Unknown3 = Value
        End Set
    End Property
    Public Sub SetFormat(ByVal PartTypeFormat As PCBFormat)
        Me.Format = PartTypeFormat
    End Sub

    ''' <summary>
    ''' Rounding to four places happens before the setter converts units, so the stored value is the
    ''' rounded input converted to StoreUnits. Only an exact mirror value of 1.0 sets Mirror; any
    ''' other value leaves it False. Justification, font style and reuse data are not taken from
    ''' PartData and keep their current values.
    ''' </summary>
    Public Sub Import(ByVal pData As PartData, ByVal index As Integer)

        X = Math.Round(pData.int_text_x(index), 4)
        Y = Math.Round(pData.int_text_y(index), 4)
        Rotation = Math.Round(pData.int_text_Rotation(index), 4)
        Mirror = False
        If pData.int_text_mirror(index) = 1.0 Then
            Mirror = True
        End If
        Size = Math.Round(pData.int_text_height(index), 4)
        LineWidth = Math.Round(pData.int_text_width(index), 4)
        Layer = pData.int_text_layer_integer(index)
        FontFace = pData.int_text_fontface(index)
        Text = pData.int_text_string(index)

    End Sub

    ''' <summary>
    ''' Parses the library header line in the fixed order X, Y, rotation, layer, size, width, mirror
    ''' flag, three integers and font face. It then takes the text from the next line and reads one
    ''' more line, so MyLine is left on the line after the item for the caller. Values parsed into
    ''' the length properties pass through their setters and are converted from ReadUnits.
    ''' </summary>
    Private Function Read_Text_Library(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

        Dim NoValue As Integer
        With Parser
            .Parse_Double(MyLine, X, OptionalType.NotOptionalProp)
            .Parse_Double(MyLine, Y, OptionalType.NotOptionalProp)
            .Parse_Double(MyLine, Rotation, OptionalType.NotOptionalProp)
            .Parse_Integer(MyLine, Layer, OptionalType.NotOptionalProp)
            .Parse_Double(MyLine, Size, OptionalType.NotOptionalProp)
            .Parse_Double(MyLine, LineWidth, OptionalType.NotOptionalProp)
            .Parse_Integer(MyLine, NoValue, OptionalType.NotOptionalProp)
            ' The mirror flag is an integer here: 1 sets Mirror, and any other value, including 0,
            ' clears it.
            If NoValue = 1 Then Mirror = True Else Mirror = False
            .Parse_Integer(MyLine, Unknown1, OptionalType.NotOptionalProp)
            .Parse_Integer(MyLine, Unknown2, OptionalType.NotOptionalProp)
            .Parse_Integer(MyLine, Unknown3, OptionalType.NotOptionalProp)
            .Parse_String(MyLine, FontFace, StringType.Normal, OptionalType.NotOptionalProp)
        End With


        MyLine = Parser.ReadLine()
        ' The lazy group with leading \s* and trailing \s*$ trims surrounding whitespace. For
        ' example, "  ABC  " yields "ABC". An empty line still matches and sets Text to an empty
        ' string.
        Dim Regex1 As New Regex("\s*(.*?)\s*$")
        Dim Match1 As Match = Regex1.Match(MyLine)
        Dim CaptureCollection As CaptureCollection
        Dim Capture As Capture
        Dim GroupCollection As GroupCollection
        If Match1.Success Then
            GroupCollection = Match1.Groups
            Dim Group As Group = GroupCollection(1)
            CaptureCollection = Group.Captures
            Capture = CaptureCollection(0)
            Me.Text = Capture.ToString()
        End If
        MyLine = Parser.ReadLine()

        Read_Text_Library = True

    End Function

    ''' <summary>
    ''' Writes fields in the order Read_Text_Library parses them, with lengths in ExtractUnits and
    ''' the font face in double quotes. The text line is written only when Text is set.
    ''' </summary>
    Private Sub Write_Text_Library(ByRef StreamWrite As StreamWriter)

        StreamWrite.Write(Convert.ToString(X))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Y))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Rotation))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Layer))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Size))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(LineWidth))
        StreamWrite.Write(" ")
        If (Mirror) Then StreamWrite.Write("1") Else StreamWrite.Write("0")
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Unknown1))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Unknown2))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Unknown3))
        StreamWrite.Write(" ")
        StreamWrite.Write("""")
        StreamWrite.Write(Me.FontFace)
        StreamWrite.Write("""")
        StreamWrite.WriteLine()
        If (Me.Text IsNot Nothing) Then
            StreamWrite.Write(Me.Text)
            StreamWrite.WriteLine()
        End If

    End Sub

    ''' <summary>
    ''' Parses the ASCII header line: six numeric fields, a mirror tag, horizontal and vertical
    ''' justification tags, then an optional dimension and reuse clause. It then reads a font line
    ''' and a text line, and one more line so MyLine ends on the line after the item. A tag that
    ''' matches no case leaves the property at its current value.
    ''' </summary>
    Private Function Read_Text_Ascii(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

        Dim Tag As String = ""
        With Parser
            .Parse_Double(MyLine, X, OptionalType.NotOptionalProp)
            .Parse_Double(MyLine, Y, OptionalType.NotOptionalProp)
            .Parse_Double(MyLine, Rotation, OptionalType.NotOptionalProp)
            .Parse_Integer(MyLine, Layer, OptionalType.NotOptionalProp)
            .Parse_Double(MyLine, Size, OptionalType.NotOptionalProp)
            .Parse_Double(MyLine, LineWidth, OptionalType.NotOptionalProp)
            .Parse_Tag(MyLine, Tag, OptionalType.NotOptionalProp)
            Select Case Tag
                Case "N"
                    Mirror = False
                Case "M"
                    Mirror = True
            End Select
            .Parse_Tag(MyLine, Tag, OptionalType.NotOptionalProp)
            Select Case Tag
                Case "LEFT"
                    HorizJust = PadsHorizJust.Left
                Case "CENTER"
                    HorizJust = PadsHorizJust.Center
                Case "RIGHT"
                    HorizJust = PadsHorizJust.Right
            End Select
            .Parse_Tag(MyLine, Tag, OptionalType.NotOptionalProp)
            Select Case Tag
                Case "UP"
                    VertJust = PadsVertJust.Up
                Case "CENTER"
                    VertJust = PadsVertJust.Center
                Case "DOWN"
                    VertJust = PadsVertJust.Down
            End Select
            ' Cleared first so the optional parse cannot see the vertical justification tag and
            ' mistake it for a dimension or REUSE keyword.
            Tag = ""
            .Parse_String(MyLine, Tag, StringType.NoQuotes, OptionalType.OptionalProp)

            ' Two layouts are accepted: "REUSE name [dim]" or "dim [REUSE name]". For example, "UP
            ' 5 REUSE U1" gives NDim 5 and ReuseInstance U1. A non-numeric token other than REUSE
            ' makes Convert.ToInt32 throw a FormatException.
            If (Tag = "REUSE") Then
                .Parse_String(MyLine, ReuseInstance, StringType.NoQuotes, OptionalType.NotOptionalProp)
                .Parse_Integer(MyLine, NDim, OptionalType.OptionalProp)
            ElseIf (Tag <> "") Then
                NDim = Convert.ToInt32(Tag)
                .Parse_String(MyLine, Tag, StringType.NoQuotes, OptionalType.OptionalProp)
                If (Tag = "REUSE") Then
                    .Parse_String(MyLine, ReuseInstance, StringType.NoQuotes, OptionalType.NotOptionalProp)
                End If
            End If

        End With


        MyLine = Parser.ReadLine()
        ' Splits a font line such as "STYLE <FACE>" into a font style before the whitespace and a
        ' font face inside the angle brackets. A line without a bracketed part fails to match, and
        ' both properties keep their previous values.
        Dim Regex1 As New Regex("\s*(.*?)\s+<(.*?)>\s*$")
        Dim Match1 As Match = Regex1.Match(MyLine)
        Dim CaptureCollection As CaptureCollection
        Dim Capture As Capture
        Dim GroupCollection As GroupCollection
        If Match1.Success Then
            GroupCollection = Match1.Groups()
            Dim Group As Group = GroupCollection(1)
            CaptureCollection = Group.Captures
            Capture = CaptureCollection(0)
            Me.FontStyle = Capture.ToString()
            Group = GroupCollection(2)
            CaptureCollection = Group.Captures
            Capture = CaptureCollection(0)
            Me.FontFace = Capture.ToString()
        End If
        MyLine = Parser.ReadLine()
        ' This pattern matches any line, so Text is set to the whole line as read, including
        ' leading spaces. Unlike the library reader, it does no trimming.
        Dim Regex2 As New Regex("(.*?)$")
        Match1 = Regex2.Match(MyLine)
        If Match1.Success Then
            GroupCollection = Match1.Groups
            Dim Group As Group = GroupCollection(1)
            CaptureCollection = Group.Captures
            Capture = CaptureCollection(0)
            Me.Text = Capture.ToString()
        End If
        MyLine = Parser.ReadLine()

        Read_Text_Ascii = True

    End Function

    ''' <summary>
    ''' Mirrors Read_Text_Ascii: the header fields in the same order, then the mirror, horizontal
    ''' and vertical tags, then the dimension before the REUSE clause. Read_Text_Ascii accepts that
    ''' order through its numeric-token branch.
    ''' </summary>
    Private Sub Write_Text_Ascii(ByRef StreamWrite As StreamWriter)

        StreamWrite.Write(Convert.ToString(X))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Y))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Rotation))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Layer))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Size))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(LineWidth))
        If (Mirror = False) Then StreamWrite.Write(" N") Else StreamWrite.Write(" M")
        Select Case HorizJust
            Case PadsHorizJust.Left
                StreamWrite.Write(" LEFT")
            Case PadsHorizJust.Center
                StreamWrite.Write(" CENTER")
            Case PadsHorizJust.Right
                StreamWrite.Write(" RIGHT")
        End Select
        Select Case VertJust
            Case PadsVertJust.Up
                StreamWrite.Write(" UP")
            Case PadsVertJust.Center
                StreamWrite.Write(" CENTER")
            Case PadsVertJust.Down
                StreamWrite.Write(" DOWN")
        End Select
        ' -1 is the constructor's value, so a dimension is written only if one was parsed or set.
        If (NDim <> -1) Then StreamWrite.Write(" " + Convert.ToString(NDim))
        ' Comparing a String with Nothing treats Nothing as empty, so an empty ReuseInstance is
        ' also left out, as are an empty FontStyle or FontFace below.
        If (Me.ReuseInstance <> Nothing) Then StreamWrite.Write(" REUSE " + Me.ReuseInstance)
        StreamWrite.WriteLine()
        If (Me.FontStyle <> Nothing) Then StreamWrite.Write(Me.FontStyle)
        If (Me.FontFace <> Nothing) Then
            StreamWrite.Write(" <")
            StreamWrite.Write(Me.FontFace)
            StreamWrite.WriteLine(">")
        End If
        If Me.Text IsNot Nothing Then
            StreamWrite.Write(Me.Text)
            StreamWrite.WriteLine()
        End If

    End Sub

    ''' <summary>
    ''' The version decides which line layout is parsed. A version that is neither library nor ASCII
    ''' raises an exception before any input is consumed.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser, ByVal Version As PrilaRo.PadsVersion) As Boolean

        If (IsLibrary(Version)) Then
            Read_Text_Library(MyLine, Parser)
        ElseIf (IsAscii(Version)) Then
            Read_Text_Ascii(MyLine, Parser)
        Else
            Throw New System.Exception()
        End If

    End Function

    ''' <summary>
    ''' Uses the same version test as Read, so a file written with one version is laid out for that
    ''' version's reader.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As StreamWriter, ByVal Version As PrilaRo.PadsVersion)

        If (IsLibrary(Version)) Then
            Write_Text_Library(StreamWrite)
        ElseIf (IsAscii(Version)) Then
            Write_Text_Ascii(StreamWrite)
        Else
            Throw New System.Exception()
        End If

    End Sub

    ''' <summary>
    ''' NDim starts at -1 so that an item with no parsed dimension writes none.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)

        MyBase.New(Format, rUnits, sUnits, eUnits)

        Me.NDim = -1

    End Sub


End Class

''' <summary>
''' Collects the PadsText items of one text section and reads or writes the whole section.
''' </summary>
Public Class PadsAsciiTextSection
    Inherits PCBAtom

    Private pats_Texts As List(Of PadsText)

    Public Property Texts() As List(Of PadsText)
        Get
            Texts = Me.pats_Texts
        End Get
        Set(ByVal Value As List(Of PadsText))
            Me.pats_Texts = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns 0 when the list has never been created, rather than failing on a Nothing list.
    ''' </summary>
    Public Function Num_Texts() As Integer
        Num_Texts = 0
        If (Texts IsNot Nothing) Then Num_Texts = Texts.Count
    End Function
    ''' <summary>
    ''' Creates the list on first use, so Texts stays Nothing until at least one item is added.
    ''' </summary>
    Public Sub Add(ByVal Text As PadsText)
        If (Texts Is Nothing) Then Texts = New List(Of PadsText)
        Texts.Add(Text)
    End Sub

    ''' <summary>
    ''' The first ReadLine discards the current line, which is expected to be the section header.
    ''' Remark and blank lines are skipped. Any other line starts an item, and PadsText.Read moves
    ''' MyLine past that item's lines. The loop stops at a known section header, leaving that header
    ''' in MyLine for the caller, or at the end of the stream.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser, ByVal Version As PadsVersion) As Boolean

        Dim Section As Boolean = False
        Dim Text As PadsText = Nothing
        Dim ErrorCode As ErrorCodes = Nothing
        Try
            ErrorCode = ErrorCodes.TextReadError
            MyLine = Parser.ReadLine()
            While (Not Section And Not Parser.EndOfStream)
                Parser.Eat_White_Space(MyLine)
                ' StartsWith is not governed by Option Compare Text, so section headers must match
                ' in case exactly, unlike the tag comparisons in PadsText.
                If MyLine.StartsWith("*REMARK*") Then
                    MyLine = Parser.ReadLine()
                ElseIf (MyLine.StartsWith("*PCB*") Or MyLine.StartsWith("*REUSE*") Or MyLine.StartsWith("*CLUSTER*") Or MyLine.StartsWith("*GET*") Or MyLine.StartsWith("*JUMPER*") Or MyLine.StartsWith("*LINES*") Or MyLine.StartsWith("*MISC*") Or MyLine.StartsWith("*NET*") Or MyLine.StartsWith("*PART*") Or MyLine.StartsWith("*PARTDECAL*") Or MyLine.StartsWith("*PARTTYPE*") Or MyLine.StartsWith("*POUR*") Or MyLine.StartsWith("*ROUTE*") Or MyLine.StartsWith("*TESTPOINT*") Or MyLine.StartsWith("*VIA*") Or MyLine.StartsWith("*CONNECTION*") Or MyLine.StartsWith("*CONN*") Or MyLine.StartsWith("*END*")) Then
                    Section = True
                    Read = True
                ElseIf MyLine = "" Then
                    MyLine = Parser.ReadLine()
                Else
                    Text = New PadsText(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                    Text.Read(MyLine, Parser, Version)
                    Me.Add(Text)
                End If
                ' Processes pending window messages on each pass, so a long section does not
                ' freeze the user interface.
                Application.DoEvents()
            End While
        Catch ex1 As Threading.ThreadAbortException
            Throw ex1
        Catch ex As Exception
            ' Reports the failure through the shared error handler, then rethrows the original
            ' exception so the caller still sees it.
            ProcessErrorCode(ErrorCode, "PADS Reader/Writer V1.0", "Text")
            Throw
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Writes the section header and two remark lines, which Read skips, then each item in list
    ''' order. The section ends with a blank line, and an empty or unset list produces only the
    ''' header block.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As StreamWriter, ByVal Version As PadsVersion)

        StreamWrite.WriteLine("*TEXT*       FREE TEXT") : StreamWrite.WriteLine()
        StreamWrite.WriteLine("*REMARK* XLOC YLOC ORI LEVEL HEIGHT WIDTH MIRRORED HJUST VJUST .REUSE. INSTANCENM")
        StreamWrite.WriteLine("*REMARK* FONTSTYLE FONTFACE") : StreamWrite.WriteLine()

        If Me.Texts IsNot Nothing Then
            For Each Text As PadsText In Me.Texts
                Text.Write(StreamWrite, Version)
            Next Text
        End If
        StreamWrite.WriteLine()

    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)

        MyBase.New(Format, rUnits, sUnits, eUnits)

    End Sub

End Class
