' Reads a text file line by line while keeping, in a second stream, the byte offset where each
' line starts, and offers regex helpers that remove typed values from the front of a line. The
' constructor copies the file to a temporary PCBL-*.tmp beside it. A StreamReader decodes lines
' from the original, while a FileStream on the copy is advanced byte for byte in step, so Position
' can be saved and later restored. Each Parse_* method takes the current line ByRef, strips the
' matched value and usually a following comma, so successive calls walk across one line's fields.
' Dispose closes both streams and deletes the copy.
Imports System.IO
Imports System.Text.RegularExpressions
Public Class PCBParser
    Implements IDisposable
    ''' <summary>
    ''' Path of the temporary copy made in the constructor; Dispose deletes the file at this path.
    ''' </summary>
    Private pp_TempFilename As String

    ''' <summary>
    ''' Byte stream on the temporary copy; ReadLine advances it by the bytes of each line plus its
    ''' terminator, so its Position is the byte offset of the next unread line.
    ''' </summary>
    Private pp_Stream As System.IO.FileStream
    Private pp_Filename As String
    ''' <summary>
    ''' Text reader on the original file; it supplies the decoded text that ReadLine returns.
    ''' </summary>
    Private pp_StreamRead As StreamReader

    ''' <summary>
    ''' Counts every line consumed by ReadLine, blank ones included.
    ''' </summary>
    Private pp_LineNumber As Long
    ''' <summary>
    ''' Regex fragment appended to the value patterns; a value only matches when text fitting this
    ''' fragment follows it.
    ''' </summary>
    Private pp_EndSeperator As String
    Private pp_Open As Boolean
    ''' <summary>
    ''' The Position setter reopens whatever path this holds, so changing it redirects all reads
    ''' after the next seek.
    ''' </summary>
    Public Property Filename() As String
        Get
            Return pp_Filename
        End Get
        Set(ByVal Value As String)
            pp_Filename = Value
        End Set
    End Property
    Public Property LineNumber() As Long
        Get
            Return pp_LineNumber
        End Get
        Set(ByVal Value As Long)
            pp_LineNumber = Value
        End Set
    End Property
    Public Property EndSeperator() As String
        Get
            Return pp_EndSeperator
        End Get
        Set(ByVal Value As String)
            pp_EndSeperator = Value
        End Set
    End Property
    Public Property Open() As Boolean
        Get
            Return pp_Open
        End Get
        Set(ByVal value As Boolean)
            pp_Open = value
        End Set
    End Property
    ''' <summary>
    ''' The getter reports the raw byte offset, which sits at a line start once ReadLine returns.
    ''' The setter closes the current reader and opens a fresh one on the original at Value, so no
    ''' text buffered past the old point is kept. It then moves the byte stream to the same offset.
    ''' LineNumber is left unchanged, so a caller that rewinds must restore it too.
    ''' </summary>
    Public Property Position() As Long
        Get
            Return pp_Stream.Position
        End Get
        Set(ByVal Value As Long)
            If pp_StreamRead IsNot Nothing Then
                pp_StreamRead.Close()
                pp_StreamRead.Dispose()
            End If
            pp_StreamRead = Nothing
            Dim MyStream As FileStream

            MyStream = New FileStream(pp_Filename, FileMode.Open)
            MyStream.Seek(Value, SeekOrigin.Begin)
            pp_StreamRead = New StreamReader(MyStream)
            pp_Stream.Seek(Value, SeekOrigin.Begin)

        End Set
    End Property

    ''' <summary>
    ''' Consumes the line terminator on the byte stream by reading two bytes. If the first is CR and
    ''' the second LF, both stay consumed. Otherwise it seeks back so only the CR is consumed: bytes
    ''' 13,10 at offset 40 end at 42, while 13,65 end at 41. A terminator that does not begin with a
    ''' CR byte raises an exception.
    ''' </summary>
    Private Sub EatStreamCRLF()
        Dim Buffer(2) As Byte
        Dim MyNewPos As Long = pp_Stream.Position
        pp_Stream.Read(Buffer, 0, 2)
        If Buffer(0) = 13 Then ' CR
            MyNewPos = MyNewPos + 1
            If Buffer(1) <> 10 Then
                pp_Stream.Seek(MyNewPos, SeekOrigin.Begin)
            End If
        Else
            Throw New Exception
        End If
    End Sub

    ''' <summary>
    ''' Takes the next line from the text reader, then moves the byte stream past the same number of
    ''' bytes plus the terminator. The two stay in step only while each character of a line is
    ''' stored as one byte. A blank line that is not the last is still counted and its terminator
    ''' consumed. At end of stream the reader returns Nothing, which compares equal to "", and an
    ''' exception is raised.
    ''' </summary>
    Public Function ReadLine() As String
        Dim line(1024) As Byte
        Dim myString As String
        myString = pp_StreamRead.ReadLine()
        If myString <> "" Then
            ' Resizing to Length gives Length+1 slots, enough for the Length bytes read next; the
            ' bytes only serve to advance the stream.
            ReDim line(myString.Length)
            pp_Stream.Read(line, 0, myString.Length)
            EatStreamCRLF()
            LineNumber = LineNumber + 1
        ElseIf pp_StreamRead.EndOfStream = False Then
            EatStreamCRLF()
            LineNumber = LineNumber + 1
        Else
            Throw New Exception
        End If

        Return myString
    End Function

    ''' <summary>
    ''' Reflects the text reader, not the byte stream.
    ''' </summary>
    Public Function EndOfStream() As Boolean
        Return pp_StreamRead.EndOfStream
    End Function

    'Make sure all CommaLists do not have any extra commas

    Private Function Eat_CommaSep(ByRef MyLine As String) As Boolean
        ' A leading comma, with any whitespace around it, is removed, and only one comma per call:
        ' ", ,5" becomes ",5". Split with an anchored pattern yields the text before the match and
        ' after it, so the last element is the remainder: " , 7" becomes "7". When nothing follows
        ' the comma, the next line is read in.
        Dim MyStringArray As String()
        Dim MyComma As Regex
        MyComma = New Regex("^\s*,\s*")
        If MyComma.IsMatch(MyLine) Then
            MyStringArray = MyComma.Split(MyLine)
            MyLine = MyStringArray(MyStringArray.Length - 1)
            If MyLine = Nothing Then
                MyLine = ReadLine()
            End If
        End If
    End Function

    'Make sure there isn't any white space at the beginning of the line

    Public Sub Eat_White_Space(ByRef MyLine As String)
        ' Reads further lines while the current one is empty, then strips leading whitespace. A
        ' line holding only blanks is not empty at the check, so it is stripped to "" and returned
        ' rather than skipped.
        Dim MyStringArray As String()
        Dim MyWhiteSpace As Regex
        MyWhiteSpace = New Regex("^\s*")
        While MyLine = ""
            MyLine = ReadLine()
        End While
        MyStringArray = MyWhiteSpace.Split(MyLine)
        MyLine = MyStringArray(MyStringArray.Length - 1)
    End Sub

    ''' <summary>
    ''' Same stripping without reading ahead, so an empty line stays empty.
    ''' </summary>
    Public Sub Eat_WhiteSpace(ByRef MyLine As String)
        Dim MyStringArray As String()
        Dim MyWhiteSpace As Regex
        MyWhiteSpace = New Regex("^\s*")
        MyStringArray = MyWhiteSpace.Split(MyLine)
        MyLine = MyStringArray(MyStringArray.Length - 1)
    End Sub

    'Regex string for a single DOUBLE number

    Private Function CalcDoubleRegexString() As String
        ' Builds an alternation: either a dot followed by digits, or an optionally signed integer
        ' with an optional dot and more digits. Either form may end with e or E and unsigned
        ' digits. ".25" matches the first branch and "-3.5e2" the second. Callers wrap the result
        ' in a group so the alternation stays inside it.
        Dim MyINTstring As String
        Dim ExpString As String
        MyINTstring = "[+-]?[0-9]+"
        ExpString = "[0-9]*[eE]?[0-9]*"
        Return "\." & ExpString & "|" & MyINTstring & "\.?" & ExpString
    End Function

    'Get temp file

    Private Function Get_TempFilename(ByVal FullPathFilename As String) As String
        ' Splits the path at its last backslash with two greedy patterns. "C:\jobs\board.pcb"
        ' gives directory "C:\jobs" and name "board.pcb", so the result is
        ' "C:\jobs\PCBL-board.pcb.tmp". A path with no backslash matches neither pattern and
        ' yields "PCBL-.tmp" relative to the current directory.
        Dim MyRegex1 As New Regex("^.*\\(.*)$")
        Dim MyFileNameNoPath As String = ""
        Dim MyRegex2 As New Regex("^(.*)\\.*$")
        Dim myPath As String = ""
        Dim myMatch As Match
        myMatch = MyRegex2.Match(FullPathFilename)
        If myMatch.Success Then
            myPath = myMatch.Groups(1).Captures(0).ToString()
        End If
        myMatch = MyRegex1.Match(FullPathFilename)
        If myMatch.Success Then
            MyFileNameNoPath = myMatch.Groups(1).Captures(0).ToString()
        End If
        Return Path.Combine(myPath, "PCBL-" & MyFileNameNoPath & ".tmp")

    End Function

    ''' <summary>
    ''' Dispatches on StringType: Normal expects double quotes, NoQuotes takes bare text up to the
    ''' separator, and any other value uses the two-part quoted form. True means a value was taken,
    ''' or an optional one was found absent.
    ''' </summary>
    Public Function Parse_String(ByRef MyLine As String, ByRef Extracted As String, _
    Optional ByVal StringType As StringType = StringType.Normal, Optional ByVal OptionalType As OptionalType = OptionalType.NotOptionalProp) As Boolean
        Dim RetSuccess As Boolean = True
        If StringType = StringType.Normal Then
            RetSuccess = Parse_String_Normal(MyLine, Extracted, OptionalType)
        ElseIf StringType = StringType.NoQuotes Then
            RetSuccess = Parse_String_NoQuotes(MyLine, Extracted, OptionalType)
        Else
            RetSuccess = Parse_String_Qualified(MyLine, Extracted, OptionalType)
        End If
        Return RetSuccess
    End Function

    'Check to see if this string is an optional Property
    'Return True if it Is an optional Property
    'Returns False if it is not an optional Property

    Private Function Parse_Optional(ByRef MyLine As String) As Boolean
        ' An optional field counts as absent when the separator comes straight after any leading
        ' whitespace. That whitespace and a leading comma are then removed, and the caller's
        ' output variable keeps its old value.
        Dim myOptionalMatch As Match
        Dim MyOptional As New Regex("^\s*" & EndSeperator)
        myOptionalMatch = MyOptional.Match(MyLine)
        If myOptionalMatch.Success Then
            Eat_WhiteSpace(MyLine)
            Eat_CommaSep(MyLine)
            Return True
        End If
        Return False
    End Function

    'Returns True if match found and extracted
    'Returns False if it is not an optional Property

    Private Function Parse_String_Normal(ByRef MyLine As String, ByRef Extracted As String, _
    ByVal OptionalType As OptionalType) As Boolean
        ' Takes the text between the first pair of double quotes, with no escape handling, so the
        ' value ends at the next quote; no separator is required after it. Split returns
        ' before-text, the capture and the remainder, so the last element is what follows the
        ' closing quote. For ' "R1", 5' Extracted is "R1" and MyLine ends as "5" after
        ' Eat_CommaSep.
        Dim MyString As New Regex("^\s*""(.*?)""")
        Dim myMatch As Match
        myMatch = MyString.Match(MyLine)
        If myMatch.Success Then
            Dim group As Group = myMatch.Groups(1)
            Dim MyCaptures As CaptureCollection = group.Captures
            Dim MyCapture As Capture = MyCaptures(0)
            Dim MyString2 As New Regex("^\s*""(.*?)""")
            Dim MyStringArray As String()
            MyStringArray = MyString2.Split(MyLine)
            MyLine = MyStringArray(MyStringArray.Length - 1)
            Extracted = MyCapture.ToString()
            Eat_CommaSep(MyLine)
            Return True
        End If
        If OptionalType = OptionalType.OptionalProp Then
            If Parse_Optional(MyLine) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function

    'Returns True if match found and extracted
    'Returns False if it is not an optional Property

    Private Function Parse_String_Qualified(ByRef MyLine As String, ByRef Extracted As String, _
    ByVal OptionalType As OptionalType) As Boolean
        ' Expects two quoted parts followed by the separator and returns them joined with a
        ' period: '"U1"."3"' gives "U1.3". The removal pattern leaves out the separator, so it
        ' stays at the front of MyLine, and Eat_CommaSep strips it when it is a comma.
        Dim MyString As New Regex("^\s*""(.*?)"".""(.*?)""" & EndSeperator)
        Dim myMatch As Match
        myMatch = MyString.Match(MyLine)
        If myMatch.Success Then
            Dim group As Group
            Dim MyCaptures As CaptureCollection
            Dim MyCapture As Capture
            group = myMatch.Groups(1)
            MyCaptures = group.Captures
            MyCapture = MyCaptures(0)
            Dim UnqualifiedString As String = MyCapture.ToString()
            group = myMatch.Groups(2)
            MyCaptures = group.Captures
            MyCapture = MyCaptures(0)
            Dim ComponentString As String = MyCapture.ToString()
            Dim MyString2 As New Regex("^\s*""(.*?)"".""(.*?)""")
            Dim MyStringArray As String()
            MyStringArray = MyString2.Split(MyLine)
            MyLine = MyStringArray(MyStringArray.Length - 1)
            Extracted = UnqualifiedString & "." & ComponentString
            Eat_CommaSep(MyLine)
            Return True
        End If
        If OptionalType = OptionalType.OptionalProp Then
            If Parse_Optional(MyLine) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function

    'Returns True if match found and extracted
    'Returns False if it is not an optional Property

    Private Function Parse_String_NoQuotes(ByRef MyLine As String, ByRef Extracted As String, _
    ByVal OptionalType As OptionalType) As Boolean
        ' Takes the shortest non-empty text before the first separator match. Here the removal
        ' pattern includes the separator, so it is consumed with the value and no comma step
        ' follows. Leading whitespace is dropped, but whitespace just before the separator stays
        ' in Extracted unless the separator pattern takes it.
        Dim MyString As New Regex("^\s*(.+?)" + EndSeperator)
        Dim myMatch As Match
        myMatch = MyString.Match(MyLine)
        If myMatch.Success Then
            Dim group As Group = myMatch.Groups(1)
            Dim MyCaptures As CaptureCollection = group.Captures
            Dim MyCapture As Capture = MyCaptures(0)
            Dim MyString2 As New Regex("^\s*(.+?)" + EndSeperator)
            Dim MyStringArray As String()
            MyStringArray = MyString2.Split(MyLine)
            MyLine = MyStringArray(MyStringArray.Length - 1)
            Extracted = MyCapture.ToString()
            Return True
        End If
        If OptionalType = OptionalType.OptionalProp Then
            If Parse_Optional(MyLine) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function


    'Returns True if match found and extracted
    'Returns False if it is not an optional Property

    Public Function Parse_Integer(ByRef MyLine As String, ByRef pInt As Integer, _
    Optional ByVal OptionalType As OptionalType = OptionalType.NotOptionalProp) As Boolean
        ' A match needs the separator after the digits, but the removal pattern stops after the
        ' digits and leaves the separator for Eat_CommaSep. With a comma separator, " -12, 5"
        ' splits into "", "12" and ", 5", so pInt becomes -12 and MyLine "5". The captured text
        ' keeps its sign and is converted implicitly; digits outside Integer range raise an
        ' exception there.
        Dim MyInt As New Regex("^\s*([+-]?\d+)" & EndSeperator)
        Dim myMatch As Match
        myMatch = MyInt.Match(MyLine)
        If myMatch.Success Then
            Dim group As Group = myMatch.Groups(1)
            Dim MyCaptures As CaptureCollection = group.Captures
            Dim MyCapture As Capture = MyCaptures(0)
            Dim MyInt2 As New Regex("^\s*[+-]?(\d+)")
            Dim MyStringArray As String()
            MyStringArray = MyInt2.Split(MyLine)
            MyLine = MyStringArray(MyStringArray.Length - 1)
            pInt = MyCapture.ToString()
            Eat_CommaSep(MyLine)
            Return True
        End If

        If OptionalType = OptionalType.OptionalProp Then
            If Parse_Optional(MyLine) Then
                Return True
            End If
            Return False
        Else
            Return False
        End If

    End Function

    'Returns True if match found and extracted
    'Returns False if it is not an optional Property


    Public Function Parse_Long(ByRef MyLine As String, ByRef pLong As Long, _
    Optional ByVal OptionalType As OptionalType = OptionalType.NotOptionalProp) As Boolean
        ' Same steps as Parse_Integer, with the range of Long.
        Dim MyLong As New Regex("^\s*([+-]?\d+)" & EndSeperator)
        Dim myMatch As Match
        myMatch = MyLong.Match(MyLine)
        If myMatch.Success Then
            Dim group As Group = myMatch.Groups(1)
            Dim MyCaptures As CaptureCollection = group.Captures
            Dim MyCapture As Capture = MyCaptures(0)
            Dim MyLong2 As New Regex("^\s*[+-]?(\d+)")
            Dim MyStringArray As String()
            MyStringArray = MyLong2.Split(MyLine)
            MyLine = MyStringArray(MyStringArray.Length - 1)
            pLong = MyCapture.ToString()
            Eat_CommaSep(MyLine)
            Return True
        End If
        If OptionalType = OptionalType.OptionalProp Then
            If Parse_Optional(MyLine) Then
                Return True
            End If
            Return False
        Else
            Return False
        End If
    End Function

    'Returns True if match found and extracted
    'Returns False if it is not an optional Property

    Public Function Parse_Double(ByRef MyLine As String, ByRef pDouble As Double, _
    Optional ByVal OptionalType As OptionalType = OptionalType.NotOptionalProp) As Boolean
        ' Requires the separator after the number and parses the captured text with the invariant
        ' culture, so the decimal mark is a period whatever the system locale. A lone "." or "1e"
        ' fits the pattern but is rejected by Double.Parse with a FormatException. The separator
        ' is left in MyLine for Eat_CommaSep.
        Dim MyDoubleString As String = CalcDoubleRegexString()
        Dim MyDouble As New Regex("^\s*(" & MyDoubleString & ")" & EndSeperator)
        Dim myMatch As Match
        myMatch = MyDouble.Match(MyLine)
        If myMatch.Success Then
            Dim group As Group = myMatch.Groups(1)
            Dim MyCaptures As CaptureCollection = group.Captures
            Dim MyCapture As Capture = MyCaptures(0)
            Dim MyDouble2 As New Regex("^\s*(" & MyDoubleString & ")")
            Dim MyStringArray As String()
            MyStringArray = MyDouble2.Split(MyLine)
            MyLine = MyStringArray(MyStringArray.Length - 1)
            pDouble = Double.Parse(MyCapture.ToString(), System.Globalization.CultureInfo.InvariantCulture)
            Eat_CommaSep(MyLine)
            Return True
        End If
        If OptionalType = OptionalType.OptionalProp Then
            If Parse_Optional(MyLine) Then
                Return True
            End If
            Return False
        Else
            Return False
        End If

    End Function

    'Returns True if match found and extracted

    Public Function Parse_Coord(ByRef MyLine As String, ByRef tX As Double, ByRef tY As Double, _
    Optional ByVal OptionalType As OptionalType = OptionalType.NotOptionalProp) As Boolean
        ' Matches "(x, y)" with optional whitespace inside, each part using the number pattern,
        ' followed by the separator: "(1.5, -2)" sets tX to 1.5 and tY to -2 by implicit
        ' conversion. Split returns before-text, both captures and the remainder, so the last
        ' element is the text after ")".
        Dim MyDoubleString As String = CalcDoubleRegexString()
        Dim MyCoordinateRegexString As String = "^\s*\(\s*(" & MyDoubleString & ")\s*,\s*(" & MyDoubleString & ")\s*\)"
        Dim MyCoordinate As New Regex(MyCoordinateRegexString & EndSeperator)
        Dim myMatch As Match
        myMatch = MyCoordinate.Match(MyLine)
        If myMatch.Success Then
            Dim group As Group = myMatch.Groups(1)
            Dim MyCaptures As CaptureCollection = group.Captures
            Dim MyCapture As Capture = MyCaptures(0)
            tX = MyCapture.ToString()
            group = myMatch.Groups(2)
            MyCaptures = group.Captures
            MyCapture = MyCaptures(0)
            tY = MyCapture.ToString()
            Dim tMyCOORDINATE2 As New Regex(MyCoordinateRegexString)
            Dim MyStringArray As String()
            MyStringArray = tMyCOORDINATE2.Split(MyLine)
            MyLine = MyStringArray(MyStringArray.Length - 1)
            Eat_CommaSep(MyLine)
            Return True
        End If
        ' An absent optional coordinate still returns False here; Parse_Optional is called only to
        ' remove the separator and comma.
        If OptionalType = OptionalType.OptionalProp Then
            Parse_Optional(MyLine)
            Return False
        Else
            Return False
        End If
    End Function

    'Check to see if the Tag matches the property
    'Returns True if it matches
    'Returns False if it doesn't match

    Public Function Parse_Tag(ByRef MyLine As String, ByRef tProperty As String, _
    Optional ByVal OptionalType As OptionalType = OptionalType.NotOptionalProp) As Boolean
        ' Reads a run of letters, digits or underscores followed by the separator and returns it
        ' upper-cased. With a comma separator, " pad," gives "PAD". Since nothing follows the
        ' comma, Eat_CommaSep then replaces MyLine with the next line of the file.
        Dim MyTag As New Regex("^\s*(\w+)" & EndSeperator)
        Dim myMatch As Match
        myMatch = MyTag.Match(MyLine)
        ' Cleared first, so a failed match or an absent optional tag leaves Nothing.
        tProperty = Nothing
        If myMatch.Success Then
            Dim group As Group = myMatch.Groups(1)
            Dim MyCaptures As CaptureCollection = group.Captures
            Dim MyCapture As Capture = MyCaptures(0)
            Dim MyTag2 As New Regex("^\s*(\w+)")
            Dim MyStringArray As String()
            MyStringArray = MyTag2.Split(MyLine)
            MyLine = MyStringArray(MyStringArray.Length - 1)
            tProperty = MyCapture.ToString()
            tProperty = tProperty.ToUpper()
            Eat_CommaSep(MyLine)
            Return True
        End If
        If OptionalType = OptionalType.OptionalProp Then
            If Parse_Optional(MyLine) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Errors other than a thread abort are written to the console and swallowed. A failed open
    ''' therefore leaves Open False and the streams possibly Nothing. EndSeperator is assigned
    ''' either way.
    ''' </summary>
    Public Sub New(ByVal Filename As String, ByVal EndRegex As String)
        pp_LineNumber = 0
        Try
            If pp_TempFilename = Nothing Then
                ' On a new instance this field is still Nothing, so the temp path is computed, any
                ' copy left at that path is deleted and the file is copied afresh.
                pp_TempFilename = Get_TempFilename(Filename)
                If File.Exists(pp_TempFilename) Then
                    File.Delete(pp_TempFilename)
                End If
                File.Copy(Filename, pp_TempFilename)
            ElseIf Not File.Exists(pp_TempFilename) Then
                File.Copy(Filename, pp_TempFilename)
            End If
            pp_Filename = Filename
            pp_StreamRead = New StreamReader(Filename)
            ' The text reader holds the original with read sharing only, and File.Open with
            ' FileMode.Open asks for read-write access. The byte stream is therefore opened on the
            ' copy.
            pp_Stream = File.Open(pp_TempFilename, FileMode.Open)
            Open = True
        Catch MyAbortException As System.Threading.ThreadAbortException
            ' Rethrown so the general handler below does not swallow a thread abort.
            Throw MyAbortException
        Catch myException As Exception
            Console.WriteLine("Error opening test.Dat")
            Console.WriteLine("Error {0}", myException.Message)
        End Try
        EndSeperator = EndRegex
    End Sub

    ''' <summary>
    ''' The byte stream is closed before the delete, because its handle on the temporary copy would
    ''' block the deletion. A temp path of Nothing or "" skips the delete.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If Not (pp_StreamRead Is Nothing) Then
            pp_StreamRead.Close()
        End If
        If Not (pp_Stream Is Nothing) Then
            pp_Stream.Close()
        End If
        If pp_TempFilename <> Nothing Then
            File.Delete(pp_TempFilename)
        End If
    End Sub
End Class
