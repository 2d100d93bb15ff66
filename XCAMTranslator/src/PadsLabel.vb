' Represents one text label of a PCB part and moves it between three forms: the PartData arrays
' (Import and Export), a library text layout and an ASCII text layout. Read and Write pick the
' layout from Version. X, Y, Height and Width are stored in store units: the setters convert from
' read units and the getters convert to extract units, so every path that goes through these
' properties is unit-converted. Each reader consumes the attribute line and the lines after it,
' and leaves MyLine on the first line past the label. Each writer emits fields in the same order
' its reader expects. Option Compare Text makes the Select Case tag matches below
' case-insensitive.
Option Compare Text
Option Strict On
Imports System.Text.RegularExpressions

Public Class PadsLabel
    Inherits PrilaRo.PCBAtom
    Private pl_Visible As PadsLabelVisibility
    ''' <summary>
    ''' Holds X in store units; the X property converts on both get and set, while this field holds
    ''' the raw stored value.
    ''' </summary>
    Private pl_X As Double
    Private pl_Y As Double
    ''' <summary>
    ''' Rotation and Layer are not unit-converted, unlike the position and size fields.
    ''' </summary>
    Private pl_Rotation As Double
    Private pl_Layer As Integer
    Private pl_Height As Double
    Private pl_Width As Double
    Private pl_Mirror As Boolean
    Private pl_HorizJust As PadsHorizJust
    Private pl_VertJust As PadsVertJust
    ''' <summary>
    ''' Unknown1 and Unknown2 are carried through parsing, writing, Import and Export without being
    ''' interpreted.
    ''' </summary>
    Private pl_Unknown1 As Double
    Private pl_Unknown2 As Double
    Private pl_RightReading As PadsRightReading
    Private pl_FontStyle As String
    Private pl_FontFace As String
    Private pl_Text As String

    Public Property Visible() As PadsLabelVisibility
        Get
            Return pl_Visible
        End Get
        Set(ByVal Value As PadsLabelVisibility)
            pl_Visible = Value
        End Set
    End Property
    Public Property X() As Double
        Get
            ' Converts from store units to extract units, so a caller sees X in extract units, not
            ' as it was read.
            Return ConvertUnits(pl_X, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            ' Every assignment is taken to be in read units. This includes the copy-back VB
            ' performs when X is passed ByRef to a parser.
            pl_X = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property Y() As Double
        Get
            Return ConvertUnits(pl_Y, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pl_Y = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property Rotation() As Double
        Get
            Return pl_Rotation
        End Get
        Set(ByVal Value As Double)
            pl_Rotation = Value
        End Set
    End Property
    Public Property Layer() As Integer
        Get
            Return pl_Layer
        End Get
        Set(ByVal Value As Integer)
            pl_Layer = Value
        End Set
    End Property
    Public Property Height() As Double
        Get
            Return ConvertUnits(pl_Height, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pl_Height = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property Width() As Double
        Get
            Return ConvertUnits(pl_Width, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pl_Width = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property Mirror() As Boolean
        Get
            Return pl_Mirror
        End Get
        Set(ByVal Value As Boolean)
            pl_Mirror = Value
        End Set
    End Property
    Public Property HorizJust() As PadsHorizJust
        Get
            Return pl_HorizJust
        End Get
        Set(ByVal Value As PadsHorizJust)
            pl_HorizJust = Value
        End Set
    End Property
    Public Property VertJust() As PadsVertJust
        Get
            Return pl_VertJust
        End Get
        Set(ByVal Value As PadsVertJust)
            pl_VertJust = Value
        End Set
    End Property

    Public Property Unknown1() As Double
        Get
            Return pl_Unknown1
        End Get
        Set(ByVal Value As Double)
            pl_Unknown1 = Value
        End Set
    End Property
    Public Property Unknown2() As Double
        Get
            Return pl_Unknown2
        End Get
        Set(ByVal Value As Double)
            pl_Unknown2 = Value
        End Set
    End Property
    Public Property RightReading() As PadsRightReading
        Get
            Return pl_RightReading
        End Get
        Set(ByVal Value As PadsRightReading)
            pl_RightReading = Value
        End Set
    End Property
    Public Property FontStyle() As String
        Get
            Return pl_FontStyle
        End Get
        Set(ByVal Value As String)
            pl_FontStyle = Value
        End Set
    End Property
    Public Property FontFace() As String
        Get
            Return pl_FontFace
        End Get
        Set(ByVal Value As String)
            pl_FontFace = Value
        End Set
    End Property
    Public Property Text() As String
        Get
            Return pl_Text
        End Get
        Set(ByVal Value As String)
            pl_Text = Value
        End Set
    End Property

    Public Sub SetFormat(ByVal PartTypeFormat As PrilaRo.PCBFormat)
        ' Replaces the inherited Format with the one supplied by the owning part type.
        Format = PartTypeFormat
    End Sub

    ''' <summary>
    ''' Copies entry index of the PartData label arrays into this label. Values are rounded to 4
    ''' decimals before the setters convert units. Only the fields assigned here are exchanged;
    ''' Visible, justification, FontStyle and RightReading keep their current values.
    ''' </summary>
    Public Sub Import(ByVal pData As PartData, ByVal index As Integer)
        X = Math.Round(CType(pData.int_label_x(index), Double), 4)
        Y = Math.Round(CType(pData.int_label_y(index), Double), 4)
        Rotation = Math.Round(CType(pData.int_label_Rotation(index), Double), 4)
        Mirror = False
        ' Only the value 1 counts as mirrored; 0 or any other value leaves Mirror False.
        If pData.int_label_mirror(index) = 1 Then
            Mirror = True
        End If
        Height = Math.Round(CType(pData.int_label_height(index), Double), 4)
        Width = Math.Round(CType(pData.int_label_width(index), Double), 4)

        Layer = pData.int_label_layer_integer(index)
        Unknown1 = pData.int_label_unknown1(index)
        Unknown2 = pData.int_label_unknown2(index)
        FontFace = pData.int_label_fontface(index)
        Text = pData.labeltextstring(index)
    End Sub

    ''' <summary>
    ''' Writes this label into entry index of the PartData arrays, the reverse of Import. Getters
    ''' return extract units, and the values are narrowed to Single, so digits beyond Single
    ''' precision are lost.
    ''' </summary>
    Public Sub Export(ByVal pData As PartData, ByVal index As Integer)
        pData.int_label_x(index) = CType(X, Single)
        pData.int_label_y(index) = CType(Y, Single)
        pData.int_label_Rotation(index) = CType(Rotation, Single)
        pData.int_label_mirror(index) = 0
        If Mirror = True Then
            pData.int_label_mirror(index) = 1
        End If
        pData.int_label_height(index) = CType(Height, Single)
        pData.int_label_width(index) = CType(Width, Single)

        pData.int_label_layer_integer(index) = Layer
        pData.int_label_unknown1(index) = CType(Unknown1, Single)
        pData.int_label_unknown2(index) = CType(Unknown2, Single)
        pData.int_label_fontface(index) = FontFace
        pData.labeltextstring(index) = Text

    End Sub
    ''' <summary>
    ''' Parses the library layout. The attribute line holds X, Y, Rotation, mirror flag, Height,
    ''' Width, Layer, two unknown numbers and the font face, in that order. The next line is the
    ''' label text. The line after that is read into MyLine for the caller. The properties are
    ''' passed ByRef, so VB copies each parsed value back through the setter, and unit conversion
    ''' applies.
    ''' </summary>
    Private Function Read_Label_Library(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Parser.Parse_Double(MyLine, X, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Y, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Rotation, OptionalType.NotOptionalProp)
        ' The Boolean is round-tripped through a Double so the numeric parser can be used. When
        ' converted back, any nonzero value (for example 1) becomes True and 0 becomes False.
        Dim MirrorValue As Double = CType(Mirror, Double)
        Parser.Parse_Double(MyLine, MirrorValue, OptionalType.NotOptionalProp)
        Mirror = CType(MirrorValue, Boolean)
        Parser.Parse_Double(MyLine, Height, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Width, OptionalType.NotOptionalProp)
        Parser.Parse_Integer(MyLine, Layer, OptionalType.NotOptionalProp)

        ' These are passed as fields rather than properties, so the parser writes into them
        ' directly with no property copy-back.
        Parser.Parse_Double(MyLine, pl_Unknown1, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, pl_Unknown2, OptionalType.NotOptionalProp)

        Parser.Parse_String(MyLine, FontFace, StringType.Normal, OptionalType.NotOptionalProp)
        Dim LineRegEx As Regex
        Dim MyMatch As Match
        Dim MyGroup As Group
        Dim MyCapture As Capture
        Dim Caps As CaptureCollection
        MyLine = Parser.ReadLine()
        ' The pattern always matches and captures the line with leading and trailing whitespace
        ' removed; for example "  REF  " gives "REF".
        LineRegEx = New Regex("\s*(.*?)\s*$")
        MyMatch = LineRegEx.Match(MyLine)
        If MyMatch.Success = True Then
            MyGroup = MyMatch.Groups(1)
            Caps = MyGroup.Captures
            MyCapture = Caps(0)
            Text = MyCapture.ToString
        End If
        ' Advances past the text line, so the caller's MyLine now holds the line following this
        ' label.
        MyLine = Parser.ReadLine()
        Return True
    End Function

    ''' <summary>
    ''' Writes the library layout in the same field order Read_Label_Library parses. Numbers use
    ''' Convert.ToString without a culture, so the current culture's number format applies. Version
    ''' is accepted but not consulted.
    ''' </summary>
    Private Sub Write_Label_Library(ByRef StreamWrite As System.IO.StreamWriter, ByVal Version As PrilaRo.PadsVersion)

        StreamWrite.Write(Convert.ToString(X))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Y))

        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Rotation))

        StreamWrite.Write(" ")
        ' Mirror is written as 1 or 0, which the reader's Double-to-Boolean conversion turns back
        ' into True or False.
        If Mirror = True Then
            StreamWrite.Write("1")
        Else
            StreamWrite.Write("0")
        End If
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Height))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Width))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Layer))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(pl_Unknown1))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(pl_Unknown2))
        ' A string compared with Nothing is treated as empty, so both a Nothing and an empty
        ' FontFace are omitted, along with their separating space.
        If FontFace <> Nothing Then
            StreamWrite.Write(" " & FontFace)
        End If
        StreamWrite.WriteLine()
        If Text Is Nothing = False Then
            StreamWrite.Write(Text)
            StreamWrite.WriteLine()
        End If

    End Sub
    ''' <summary>
    ''' Parses the ASCII layout. The attribute line holds a visibility tag, X, Y, Rotation, Layer,
    ''' Height, Width, an N/M mirror tag, horizontal and vertical justification tags and an optional
    ''' right-reading tag. Layer comes before the sizes here, unlike in the library layout. Next
    ''' come a font line, a text line, and one more line read into MyLine for the caller. An
    ''' unrecognised tag leaves the corresponding property at its previous value.
    ''' </summary>
    Private Function Read_Label_Ascii(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim Tag As String = ""
        Parser.Parse_Tag(MyLine, Tag, OptionalType.NotOptionalProp)
        Select Case Tag
            Case "VALUE"
                Visible = PadsLabelVisibility.Value
            Case "FULL_NAME"
                Visible = PadsLabelVisibility.FullName
            Case "NAME"
                Visible = PadsLabelVisibility.Name
            Case "FULL_BOTH"
                Visible = PadsLabelVisibility.FullBoth
            Case "BOTH"
                Visible = PadsLabelVisibility.Both
            Case "NONE"
                Visible = PadsLabelVisibility.None
        End Select
        Parser.Parse_Double(MyLine, X, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Y, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Rotation, OptionalType.NotOptionalProp)
        Parser.Parse_Integer(MyLine, Layer, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Height, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Width, OptionalType.NotOptionalProp)
        Parser.Parse_Tag(MyLine, Tag, OptionalType.NotOptionalProp)
        Select Case Tag
            Case "N"
                Mirror = False
            Case "M"
                Mirror = True
        End Select
        Parser.Parse_Tag(MyLine, Tag, OptionalType.NotOptionalProp)
        Select Case Tag
            Case "LEFT"
                HorizJust = PadsHorizJust.Left
            Case "CENTER"
                HorizJust = PadsHorizJust.Center
            Case "RIGHT"
                HorizJust = PadsHorizJust.Right
        End Select
        Parser.Parse_Tag(MyLine, Tag, OptionalType.NotOptionalProp)
        Select Case Tag
            Case "UP"
                VertJust = PadsVertJust.Up
            Case "CENTER"
                VertJust = PadsVertJust.Center
            Case "DOWN"
                VertJust = PadsVertJust.Down
        End Select
        ' This tag is optional. A missing tag compares equal to Nothing, so it maps to None,
        ' matching the writer's habit of omitting the tag for None.
        Parser.Parse_Tag(MyLine, Tag, OptionalType.OptionalProp)
        Select Case Tag
            Case "ORTHO"
                RightReading = PadsRightReading.Ortho
            Case "ANGLED"
                RightReading = PadsRightReading.Angled
            Case "NONE"
                RightReading = PadsRightReading.None
            Case Nothing
                RightReading = PadsRightReading.None
        End Select
        Dim LineRegEx As Regex
        Dim MyMatch As Match
        Dim MyGroup As Group
        Dim MyCapture As Capture
        Dim Caps As CaptureCollection
        MyLine = Parser.ReadLine()
        ' Splits the font line into the style before the angle brackets and the face inside them;
        ' for example "Bold <Sans>" gives FontStyle "Bold" and FontFace "Sans". A line without an
        ' angle-bracketed part does not match: both fields stay unchanged, yet the line is still
        ' consumed.
        LineRegEx = New Regex("\s*(.*?)\s+<(.*?)>\s*$")
        MyMatch = LineRegEx.Match(MyLine)
        If MyMatch.Success = True Then
            MyGroup = MyMatch.Groups(1)
            Caps = MyGroup.Captures
            MyCapture = Caps(0)
            FontStyle = MyCapture.ToString
            MyGroup = MyMatch.Groups(2)
            Caps = MyGroup.Captures
            MyCapture = Caps(0)
            FontFace = MyCapture.ToString
        End If

        MyLine = Parser.ReadLine()
        ' The pattern always matches, so the text is the whole line with outer whitespace trimmed.
        LineRegEx = New Regex("\s*(.*?)\s*$")
        MyMatch = LineRegEx.Match(MyLine)
        If MyMatch.Success = True Then
            MyGroup = MyMatch.Groups(1)
            Caps = MyGroup.Captures
            MyCapture = Caps(0)
            Text = MyCapture.ToString
        End If
        MyLine = Parser.ReadLine()
        Return True
    End Function
    ''' <summary>
    ''' Formats a number with the invariant culture and pads the fractional part to at least three
    ''' digits. For example, 90.5 gives "90.500", and 45 (no point) gives "45.000". A number such as
    ''' 12.34567 keeps its longer fraction unchanged, because the loop runs zero times when the
    ''' fraction already has three or more digits.
    ''' </summary>
    Public Shared Function ConvertDouble(ByVal Rotation As Double, ByVal Precision As Integer) As String
        Dim nrot As String = Convert.ToString(Rotation, System.Globalization.CultureInfo.InvariantCulture)
        Dim LineRegEx As Regex
        Dim MyMatch As Match
        Dim MyGroup As Group
        Dim MyCapture As Capture
        Dim Caps As CaptureCollection
        Dim LeftString As String
        Dim RightString As String
        ' Splits at the first '.', with the integer part in group 1 and the fraction in group 2. A
        ' value with no point does not match and takes the Else branch.
        LineRegEx = New Regex("(.*?)\.(.*)")
        MyMatch = LineRegEx.Match(nrot)
        If MyMatch.Success = True Then
            MyGroup = MyMatch.Groups(1)
            Caps = MyGroup.Captures
            MyCapture = Caps(0)
            LeftString = MyCapture.ToString
            MyGroup = MyMatch.Groups(2)
            Caps = MyGroup.Captures
            MyCapture = Caps(0)
            RightString = MyCapture.ToString
            If RightString.Length <> 3 Then
                Dim i As Integer
                For i = 1 To 3 - (RightString.Length) Step 1
                    RightString = RightString & "0"
                Next
            End If
            ConvertDouble = LeftString & "." & RightString
        Else
            ConvertDouble = nrot & ".000"
        End If
        Return ConvertDouble
    End Function
    ''' <summary>
    ''' Writes the ASCII layout in the order Read_Label_Ascii parses. CurrentColumn tracks
    ''' characters written, so the first three numbers can be placed relative to fixed columns 16,
    ''' 28 and 36. Fields after Rotation are written with single spaces and no column tracking.
    ''' </summary>
    Private Sub Write_Label_Ascii(ByRef StreamWrite As System.IO.StreamWriter)
        Dim MaxColumn1 As Integer = 16
        Dim MaxColumn2 As Integer = 28
        Dim MaxColumn3 As Integer = 36
        Dim CurrentColumn As Integer = 0
        Select Case Visible
            Case PadsLabelVisibility.Value
                StreamWrite.Write("VALUE")
                CurrentColumn += "VALUE".Length
            Case PadsLabelVisibility.FullName
                StreamWrite.Write("FULL_NAME")
                CurrentColumn += "FULL_NAME".Length
            Case PadsLabelVisibility.Name
                StreamWrite.Write("NAME")
                CurrentColumn += "NAME".Length
            Case PadsLabelVisibility.FullBoth
                StreamWrite.Write("FULL_BOTH")
                CurrentColumn += "FULL_BOTH".Length
            Case PadsLabelVisibility.Both
                StreamWrite.Write("BOTH")
                CurrentColumn += "BOTH".Length
            Case PadsLabelVisibility.None
                StreamWrite.Write("NONE")
                CurrentColumn += "NONE".Length
        End Select
        StreamWrite.Write(" ")
        CurrentColumn += 1
        ' The target column is reduced by the value's length minus one, so longer numbers get an
        ' earlier target; for example, X printed as "-250" gives 16 - 3 = 13.
        MaxColumn1 -= Convert.ToString(X).Length - 1
        PadsAsciiHeaderSection.Add_Space(StreamWrite, CurrentColumn, MaxColumn1)
        StreamWrite.Write(Convert.ToString(X))
        CurrentColumn += Convert.ToString(X).Length

        StreamWrite.Write(" ")
        CurrentColumn += 1
        MaxColumn2 -= Convert.ToString(Y).Length - 1
        PadsAsciiHeaderSection.Add_Space(StreamWrite, CurrentColumn, MaxColumn2)
        StreamWrite.Write(Convert.ToString(Y))
        CurrentColumn += Convert.ToString(Y).Length
        StreamWrite.Write(" ")
        CurrentColumn += 1
        ' Rotation uses ConvertDouble and so always has at least three decimals. X, Y and the
        ' remaining numbers use Convert.ToString without a culture.
        Dim trot As String = ConvertDouble(Rotation, 3)
        MaxColumn3 -= trot.Length - 1
        PadsAsciiHeaderSection.Add_Space(StreamWrite, CurrentColumn, MaxColumn3)
        StreamWrite.Write(trot)
        CurrentColumn += trot.Length
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Layer))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Height))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Width))
        StreamWrite.Write(" ")
        If Mirror = False Then
            StreamWrite.Write("N")
        Else
            StreamWrite.Write("M")
        End If
        StreamWrite.Write(" ")
        Select Case HorizJust
            Case PadsHorizJust.Left
                StreamWrite.Write("LEFT")
            Case PadsHorizJust.Center
                StreamWrite.Write("CENTER")
            Case PadsHorizJust.Right
                StreamWrite.Write("RIGHT")
        End Select
        StreamWrite.Write(" ")
        Select Case VertJust
            Case PadsVertJust.Up
                StreamWrite.Write("UP")
            Case PadsVertJust.Center
                StreamWrite.Write("CENTER")
            Case PadsVertJust.Down
                StreamWrite.Write("DOWN")
        End Select
        ' None is represented by leaving the tag out, which the reader maps back to None.
        If RightReading <> PadsRightReading.None Then
            StreamWrite.Write(" ")
            Select Case RightReading
                Case PadsRightReading.Ortho
                    StreamWrite.Write("ORTHO")
                Case PadsRightReading.Angled
                    StreamWrite.Write("ANGLED")
            End Select
        End If
        StreamWrite.WriteLine()
        ' The font line is written if either part exists. A line with only a face, such as "
        ' <Sans>", still matches the reader's pattern, with an empty style. If both parts are
        ' Nothing, no font line is written, which leaves the reader's line count one short.
        If (FontStyle Is Nothing = False) Or (FontFace Is Nothing = False) Then
            If FontStyle Is Nothing = False Then
                StreamWrite.Write(FontStyle)
            End If
            If FontFace Is Nothing = False Then
                StreamWrite.Write(" <" & FontFace & ">")
            End If
            StreamWrite.WriteLine()
        End If
        If Text Is Nothing = False Then
            StreamWrite.Write(Text)
            StreamWrite.WriteLine()
        End If


    End Sub
    ''' <summary>
    ''' Dispatches on Version: library versions are tested first, then ASCII versions, and any other
    ''' version throws. The helper's Boolean result is not used, and Read itself returns False in
    ''' both branches.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser, ByVal Version As PrilaRo.PadsVersion) As Boolean
        If PadsFunctions.IsLibrary(Version) = True Then
            Read_Label_Library(MyLine, Parser)
        ElseIf PadsFunctions.IsAscii(Version) = True Then
            Read_Label_Ascii(MyLine, Parser)
        Else
            Throw New Exception()
        End If
        Return False
    End Function

    ''' <summary>
    ''' Mirrors Read's dispatch: library first, then ASCII, otherwise an exception.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter, ByVal Version As PrilaRo.PadsVersion)
        If PadsFunctions.IsLibrary(Version) = True Then
            Write_Label_Library(StreamWrite, Version)
        ElseIf PadsFunctions.IsAscii(Version) = True Then
            Write_Label_Ascii(StreamWrite)
        Else
            Throw New Exception()
        End If
    End Sub
    ''' <summary>
    ''' Forwards the format and the three unit settings to PCBAtom; the property conversions above
    ''' depend on them.
    ''' </summary>
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
