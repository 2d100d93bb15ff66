' Reads a text file line by line and peels tokens off the front of each line. Callers get a line
' with ReadLine and pass it ByRef to ReadDouble, ReadInteger, ReadString, StartsWith or
' Eat_String, which leave only the unread rest in the variable. Each reader first drops leading
' whitespace and, if the line is then empty, pulls further lines from the stream, so a token can
' come from a later line. Each line read adds its length plus two to _CurrentStreamLocation, which
' PercentComplete compares with the file size.
Imports System.IO
Imports System.text.regularexpressions
Public Class PCBMatrixParser
	Private _Stream As StreamReader
	Private _FileSize As Long
	Private _CurrentStreamLocation As Long

	Private Sub Eat_WhiteSpace(ByRef MyLine As String)
		Dim MyCaptures() As String
		Dim MyRegex As System.Text.RegularExpressions.Regex
		MyRegex = New System.Text.RegularExpressions.Regex("^\s*")	'Find Leading White Space
		MyCaptures = MyRegex.Split(MyLine)				'Remove Leading White Space
		MyLine = MyCaptures(MyCaptures.Length - 1)

		' Skips blank lines; at end of stream it leaves "" rather than Nothing, so the caller's
		' match fails instead of throwing.
		While MyLine = ""
			MyLine = _Stream.ReadLine	'Read Next Line
			If MyLine Is Nothing Then
				MyLine = ""
				Exit While
			End If
			_CurrentStreamLocation = _CurrentStreamLocation + (MyLine.Length + 2)
			MyCaptures = MyRegex.Split(MyLine)				'Remove Leading White Space
			MyLine = MyCaptures(MyCaptures.Length - 1)
		End While
	End Sub

	Public Sub Eat_String(ByRef MyLine As String, ByVal Pattern As String)
		Dim MyCaptures() As String

		' Keeping the last piece of the split drops everything up to and including the last match
		' anywhere in the line, e.g. "a,b,c" with "," leaves "c"; with no match the line is
		' unchanged.
		MyCaptures = System.Text.RegularExpressions.Regex.Split(MyLine, Pattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
		MyLine = MyCaptures(MyCaptures.Length - 1)
	End Sub

	Public Function PercentComplete() As Integer
		If _CurrentStreamLocation >= _FileSize Then
			PercentComplete = 100
		Else
			' The result is rounded to an Integer on assignment, e.g. 512 of 1024 bytes gives 50.
			PercentComplete = _CurrentStreamLocation / _FileSize * 100
		End If
	End Function

	Public Function StartsWith(ByRef MyLine As String, ByVal Pattern As String) As Boolean
		Dim MyMatch As Match
		'Eat Any White Space
		Eat_WhiteSpace(MyLine)
		' Only whitespace is consumed here; the line keeps the matched text, and the match is
		' anchored only if Pattern starts with ^.
		MyMatch = System.Text.RegularExpressions.Regex.Match(MyLine, Pattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
		If MyMatch.Success Then
			StartsWith = True
		Else
			StartsWith = False
		End If
	End Function

	Public Function ReadDouble(ByRef MyLine As String, ByRef MyDouble As Double) As Boolean
		Dim MyCapture As Capture
		Dim MyMatch As Match
		Dim MyCaptures() As String
		Dim MyRegex As Regex
		Dim MyPattern, IntegerPart, FractionalPart As String


		IntegerPart = "[+-]?[0-9]+"
		FractionalPart = "[0-9]*"
		' A decimal point is required: "12.5" and "3." match, "12" and ".5" do not.
		MyPattern = "^(" & IntegerPart & "\." & FractionalPart & ")"

		'Eat Any White Space
		Eat_WhiteSpace(MyLine)
		'Try to Read Double
		MyMatch = System.Text.RegularExpressions.Regex.Match(MyLine, MyPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
		If MyMatch.Success Then
			MyCapture = MyMatch.Groups(1).Captures.Item(0)
			MyRegex = New Regex(MyPattern)
			' The anchored split gives "", the captured number and the rest, so the last element
			' is the remainder, e.g. "1.25 mm" leaves " mm".
			MyCaptures = MyRegex.Split(MyLine)
			MyLine = MyCaptures(MyCaptures.Length - 1)
			MyDouble = Double.Parse(MyCapture.ToString, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture)
			'Success
			ReadDouble = True
		Else
			'Fail
			ReadDouble = False
		End If
	End Function

	Public Function ReadString(ByRef MyLine As String, ByVal Quoted As Boolean, ByRef MyString As String) As Boolean
		Dim MyCapture As Capture
		Dim MyMatch As Match
		Dim MyCaptures() As String
		Dim MyRegex As Regex
		Dim MyPattern As String

		If Quoted Then
			' Takes the shortest text between the first two double quotes; the quotes are removed
			' from both the result and the line.
			MyPattern = "^" & Chr(34) & "(.*?)" & Chr(34)
		Else
			MyPattern = "^([+-]?[a-zA-Z0-9]+)"
		End If

		'Eat Any White Space
		Eat_WhiteSpace(MyLine)
		'Try to Read String
		MyMatch = System.Text.RegularExpressions.Regex.Match(MyLine, MyPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
		If MyMatch.Success Then
			MyCapture = MyMatch.Groups(1).Captures.Item(0)
			MyRegex = New Regex(MyPattern)
			MyCaptures = MyRegex.Split(MyLine)
			MyLine = MyCaptures(MyCaptures.Length - 1)
			MyString = MyCapture.ToString
			'Success
			ReadString = True
		Else
			'Fail
			ReadString = False
		End If
	End Function

	Public Function ReadInteger(ByRef MyLine As String, ByRef MyInteger As Integer) As Boolean
		Dim MyCapture As Capture
		Dim MyMatch As Match
		Dim MyCaptures() As String
		Dim MyRegex As Regex
		Dim MyPattern As String

		MyPattern = "^([+-]?\d+)"

		'Eat Any White Space
		Eat_WhiteSpace(MyLine)

		'Try to Read Integer
		MyMatch = System.Text.RegularExpressions.Regex.Match(MyLine, MyPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
		If MyMatch.Success Then
			MyCapture = MyMatch.Groups(1).Captures.Item(0)
			MyRegex = New Regex(MyPattern)
			MyCaptures = MyRegex.Split(MyLine)
			MyLine = MyCaptures(MyCaptures.Length - 1)
			' A digit run outside the Int32 range matches the pattern but makes Integer.Parse
			' throw.
			MyInteger = Integer.Parse(MyCapture.ToString, Globalization.NumberStyles.Integer)
			'Success
			ReadInteger = True
		Else
			'Fail
			ReadInteger = False
		End If
	End Function

	Public Function ReadLine() As String
		Dim sLine As String

		sLine = _Stream.ReadLine
		If sLine Is Nothing Then Return Nothing

		_CurrentStreamLocation = _CurrentStreamLocation + (sLine.Length + 2)

		Eat_WhiteSpace(sLine)

		ReadLine = sLine
	End Function

	Public Sub New(ByVal Filename As String)
		_Stream = New StreamReader(Filename)
		_FileSize = FileLen(Filename)
	End Sub

	Public Sub Dispose()
		If Not _Stream Is Nothing Then _Stream.Close()
	End Sub
End Class
