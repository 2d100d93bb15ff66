''' <summary>
''' Holds the header block of the output file. The constructor fills every field through
''' GenerateDefaultInfo, so a new instance can be written at once, and callers may change the
''' properties before Write. Write emits version, unit and timezone as plain lines, and ctime,
''' utime, cuser and uuser as lines that begin with "; ". It nests them two spaces deeper and
''' returns the caller's ByRef Indent unchanged.
''' </summary>
Public Class CR5000Header
    Inherits PrilaRo.PCBAtom

    Private _Version As String
    Private _Units As CR5000Units
    Private _TimeZone As String
    Private _cTime As String
    Private _uTime As String
    Private _cUser As String
    Private _uUser As String

    Public Property Version() As String
        Get
            Version = _Version
        End Get
        Set(ByVal Version As String)
            _Version = Version
        End Set
    End Property

    Public Property Units() As CR5000Units
        Get
            Units = _Units
        End Get
        Set(ByVal Units As CR5000Units)
            _Units = Units
        End Set
    End Property

    Public Property TimeZone() As String
        Get
            TimeZone = _TimeZone
        End Get
        Set(ByVal TimeZone As String)
            _TimeZone = TimeZone
        End Set
    End Property

    Public Property cTime() As String
        Get
            cTime = _cTime
        End Get
        Set(ByVal cTime As String)
            _cTime = cTime
        End Set
    End Property

    Public Property uTime() As String
        Get
            uTime = _uTime
        End Get
        Set(ByVal uTime As String)
            _uTime = uTime
        End Set
    End Property

    Public Property cUser() As String
        Get
            cUser = _cUser
        End Get
        Set(ByVal cUser As String)
            _cUser = cUser
        End Set
    End Property

    Public Property uUser() As String
        Get
            uUser = _uUser
        End Get
        Set(ByVal uUser As String)
            _uUser = uUser
        End Set
    End Property

    ''' <summary>
    ''' Both timestamps come from separate calls, so they can differ when the minute changes between
    ''' them.
    ''' </summary>
    Public Sub GenerateDefaultInfo()
        Version = "2.0"
        Units = CR5000Units.DBUNIT
        TimeZone = "GMT0"
        ' The date and time parts are not zero-padded, so minute 5 appears as "5" rather than
        ' "05".
        cTime = GenerateTimestamp()
        uTime = GenerateTimestamp()
        cUser = "zuken"
        uUser = "PCB Matrix CR5000 LP Wizard"
    End Sub

    Public Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(header")
        Indent = Indent + 2

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(version " & Version & ")")

        ' No unit line is written for None; DBUNIT is the only value that produces one.
        If Not Units = CR5000Units.None Then
            CR5000Functions.IndentAscii(CR5000File, Indent)
            CR5000File.Write("(unit")

            Select Case Units
                Case CR5000Units.DBUNIT
                    CR5000File.WriteLine(" DBUNIT)")
            End Select
        End If

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(timezone " & TimeZone & ")")

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("; (ctime " & cTime & ")")

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("; (utime " & uTime & ")")

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("; (cuser " & cUser & ")")

        CR5000Functions.IndentAscii(CR5000File, Indent)
        ' uUser is the only header value wrapped in double quotes; its default text contains
        ' spaces.
        CR5000File.WriteLine("; (uuser """ & uUser & """)")

        Indent = Indent - 2
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(")")
    End Sub

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' Filling defaults here means Version, Units, TimeZone and the user and time fields are
        ' never Nothing unless a caller clears them.
        GenerateDefaultInfo()
    End Sub

End Class
