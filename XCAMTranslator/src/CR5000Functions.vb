''' <summary>
''' Holds helpers shared by the CR5000 writers: the scale factor applied to every written length, a
''' timestamp generator for the header, and the routine that writes leading spaces.
''' </summary>
Module CR5000Functions

    'These are used as post-multipliers for all internal content
    Public CR5000_Multiplier As Integer = 100000

    Public Function GenerateTimestamp() As String
        Dim cTime As Date = Date.Now
        GenerateTimestamp = cTime.Year & "-" & cTime.Month & "-" & cTime.Day & "-" & cTime.Hour & ":" & cTime.Minute
    End Function

    Public Sub IndentAscii(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)
        Dim i As Integer
        For i = 1 To Indent
            CR5000File.Write(" ")
        Next
    End Sub

End Module
