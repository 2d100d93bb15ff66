' Builds and writes the HEADER block of a CADSTAR ASCII file. The constructor fills every field
' except FormatType with defaults, including a timestamp taken at construction time. Write emits
' nested parenthesised groups. It raises the ByRef Indent by one for each open group and lowers it
' before that group's closing parenthesis, so the caller gets its Indent back unchanged.
Imports PrilaRo
Public Class CADSTARHeader
    Inherits PrilaRo.PCBAtom

#Region "Properties"
    Public Property FormatType() As CADSTARFileType
    Public Property LibraryVersionMajor() As Integer
    Public Property LibraryVersionMinor() As Integer
    Public Property JobFile() As String
    Public Property JobTitle() As String
    Public Property Generator() As String
    Public Property TimeStamp() As String
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Overwrites all fields except FormatType, so callers must still assign FormatType before
    ''' Write; calling this again refreshes the timestamp.
    ''' </summary>
    Public Sub GenerateDefaultInfo()
        GenerateTimestamp()
        LibraryVersionMajor = 2
        LibraryVersionMinor = 11
        JobFile = "D:\\Program Files\\Zuken\\CADSTAR Express 10.0\\Library\\pcb.lib"
        JobTitle = ""
        Generator = "LP Wizard 10"
    End Sub
    Public Sub GenerateTimestamp()
        Dim CurrentTime As DateTime = DateTime.Now
        ' Fields are joined by single spaces without zero-padding, so month 4, day 3, hour 9
        ' appear as "4 3 9" rather than "04 03 09".
        TimeStamp = CurrentTime.Year & " " & CurrentTime.Month & " " & CurrentTime.Day & " " & _
                        CurrentTime.Hour & " " & CurrentTime.Minute & " " & CurrentTime.Second
    End Sub
    Public Overloads Sub Write(ByVal CADSTARFile As IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine("(HEADER")
        Indent += 1

        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.Write("(FORMAT ")
        ' A FormatType other than Library or Component writes no keyword, and the version numbers
        ' follow "(FORMAT " directly.
        Select Case FormatType
            Case CADSTARFileType.Library
                CADSTARFile.Write("LIBRARY ")
            Case CADSTARFileType.Component
                CADSTARFile.Write("COMPONENT ")
        End Select
        ' With the defaults from GenerateDefaultInfo and a Library format, this line reads
        ' "(FORMAT LIBRARY 2 11)".
        CADSTARFile.Write(LibraryVersionMajor)
        CADSTARFile.Write(" ")
        CADSTARFile.Write(LibraryVersionMinor)
        CADSTARFile.WriteLine(")")

        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine("(JOBFILE """ & JobFile & """)")

        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine("(JOBTITLE """ & JobTitle & """)")

        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine("(GENERATOR """ & Generator & """)")

        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine("(RESOLUTION")
        Indent += 1

        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        ' The resolution is fixed and does not depend on the PrilaRo units passed to the
        ' constructor.
        CADSTARFile.WriteLine("(METRIC HUNDREDTH MICRON)")
        Indent -= 1

        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine(")")

        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine("(TIMESTAMP " & TimeStamp & ")")
        ' Undoes the increase made after "(HEADER", so the closing parenthesis lines up with the
        ' opening line.
        Indent -= 1

        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine(")")
    End Sub
#End Region

#Region "Constructors"
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As PrilaRo.Units, _
                   ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' Defaults are filled here, so a new header can be written at once once FormatType is set.
        GenerateDefaultInfo()
    End Sub
#End Region
End Class
