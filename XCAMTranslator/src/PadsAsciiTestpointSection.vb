' Reads and writes the testpoint section of a PADS ASCII board file, one line per testpoint. The
' section's Read scans lines until the next section header and hands each data line to a new
' PadsTestpoint. That testpoint's Read parses the line and advances the shared parser. Write goes
' the other way: it adds remark headings before the first testpoint of each kind and pads fields
' to fixed columns. Option Compare Text makes the equality tests on Carrier and SigName
' case-insensitive.
Option Compare Text

Imports System.IO
Imports PrilaRo
Imports Geometry

''' <summary>
''' One testpoint on either a via or a component pin. Carrier decides whether ViaName or RefPin
''' holds the last field.
''' </summary>
Public Class PadsTestpoint
    Inherits PCBAtom
    Private ptp_Carrier As String
    Private ptp_X As Double
    Private ptp_Y As Double
    Private ptp_Side As Boolean
    Private ptp_SigName As String
    Private ptp_ViaName As String
    Private ptp_RefPin As String

    Public Property Carrier() As String
        Get
            Return ptp_Carrier
        End Get
        Set(ByVal Value As String)
            ptp_Carrier = Value
        End Set
    End Property
    ''' <summary>
    ''' X and Y are held in StoreUnits, converted from ReadUnits on set and to ExtractUnits on get.
    ''' </summary>
    Public Property X() As Double
        Get
            Return ConvertUnits(ptp_X, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            ptp_X = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property Y() As Double
        Get
            Return ConvertUnits(ptp_Y, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            ptp_Y = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property Side() As Boolean
        Get
            Return ptp_Side
        End Get
        Set(ByVal Value As Boolean)
            ptp_Side = Value
        End Set
    End Property
    Public Property SigName() As String
        Get
            Return ptp_SigName
        End Get
        Set(ByVal Value As String)
            ptp_SigName = Value
        End Set
    End Property
    Public Property ViaName() As String
        Get
            Return ptp_ViaName
        End Get
        Set(ByVal Value As String)
            ptp_ViaName = Value
        End Set
    End Property
    Public Property RefPin() As String
        Get
            Return ptp_RefPin
        End Get
        Set(ByVal Value As String)
            ptp_RefPin = Value
        End Set
    End Property

    ''' <summary>
    ''' Fields are parsed in file order: carrier, X, Y, side, signal name, then one name whose
    ''' meaning depends on the carrier. A carrier other than VIA or PIN throws, and the section's
    ''' Read reports that as a testpoint read error.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim Tag As String = ""
        Dim SideInt As Integer = 0
        Read = False
        Parser.Parse_String(MyLine, Carrier, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, X, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Y, OptionalType.NotOptionalProp)
        Parser.Parse_Integer(MyLine, SideInt, OptionalType.NotOptionalProp)
        ' Only 1 maps to True; a side field of 2 becomes False and is later written back as 0.
        If SideInt = 1 Then
            Side = True
        Else
            Side = False
        End If
        Parser.Parse_String(MyLine, SigName, StringType.NoQuotes, OptionalType.NotOptionalProp)
        If Carrier = "VIA" Then
            Parser.Parse_String(MyLine, ViaName, StringType.NoQuotes, OptionalType.NotOptionalProp)
        ElseIf Carrier = "PIN" Then
            Parser.Parse_String(MyLine, RefPin, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Else
            Throw New Exception
        End If
        MyLine = Parser.ReadLine
        Read = True
    End Function
    ''' <summary>
    ''' Lays fields out on fixed columns. position counts the characters written to the line so far,
    ''' and each Add_Space call receives it along with the column where the next field should start
    ''' (6, 14, 22, 26, then 37). For example, after a carrier of VIA, position is 3 and the target
    ''' is 6.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As StreamWriter)
        Dim position As Integer = 0
        Dim pos1 As Integer = 6
        Dim pos4 As Integer = 14
        Dim pos5 As Integer = 22
        Dim pos6 As Integer = 26
        Dim pos7 As Integer = 37
        position += Carrier.Length
        StreamWrite.Write(Carrier)
        PadsAsciiHeaderSection.Add_Space(StreamWrite, position, pos1)
        position += Convert.ToString(X).Length
        StreamWrite.Write(Convert.ToString(X))
        PadsAsciiHeaderSection.Add_Space(StreamWrite, position, pos4)

        position += Convert.ToString(Y).Length
        StreamWrite.Write(Convert.ToString(Y))
        PadsAsciiHeaderSection.Add_Space(StreamWrite, position, pos5)

        ' The side flag is always one character, so position advances by exactly 1.
        position += 1
        If ptp_Side = True Then
            StreamWrite.Write("1")
        Else
            StreamWrite.Write("0")
        End If
        PadsAsciiHeaderSection.Add_Space(StreamWrite, position, pos6)

        position += ptp_SigName.Length
        StreamWrite.Write(SigName)
        PadsAsciiHeaderSection.Add_Space(StreamWrite, position, pos7)

        ' Any carrier other than VIA writes RefPin, which matches the PIN branch of Read.
        If Carrier = "VIA" Then
            StreamWrite.WriteLine(ViaName)
        Else
            StreamWrite.WriteLine(RefPin)
        End If
    End Sub
    Public Sub New(ByVal Ver As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Ver, rUnits, sUnits, eUnits)
    End Sub

End Class
''' <summary>
''' The whole testpoint section: the testpoints read between this section's header and the next
''' section header.
''' </summary>
Public Class PadsAsciiTestpointSection
    Inherits PCBAtom
    Private pals_Testpoints As List(Of PadsTestpoint)

    Public Property Testpoints() As List(Of PadsTestpoint)
        Get
            Return pals_Testpoints
        End Get
        Set(ByVal Value As List(Of PadsTestpoint))
            pals_Testpoints = Value
        End Set
    End Property

    Public Function Num_Testpoints() As Integer
        Num_Testpoints = 0
        If Testpoints Is Nothing Then
        Else
            Num_Testpoints = Testpoints.Count
        End If
    End Function
    Public Sub Add(ByVal Testpoint As PadsTestpoint)
        If Testpoints Is Nothing Then Testpoints = New List(Of PadsTestpoint)
        Testpoints.Add(Testpoint)
    End Sub

    ''' <summary>
    ''' Skips the section header in MyLine, then treats each line that is neither blank nor a remark
    ''' as one testpoint, until a listed section header or the end of the stream. A header that ends
    ''' the section is left in MyLine for the caller.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim EndOfSection As Boolean = False
        Dim MyPadsTestpoint As PadsTestpoint = Nothing
        Dim Code As ErrorCodes

        Try
            Code = ErrorCodes.TestpointReadError
            MyLine = Parser.ReadLine
            While Not EndOfSection And Not Parser.EndOfStream
                Parser.Eat_White_Space(MyLine)
                ' StartsWith ignores Option Compare Text, so these header checks are
                ' case-sensitive.
                If MyLine.StartsWith("*REMARK*") Then
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("*PCB*") Or MyLine.StartsWith("*REUSE*") Or MyLine.StartsWith("*CLUSTER*") Or MyLine.StartsWith("*GET*") Or MyLine.StartsWith("*JUMPER*") Or MyLine.StartsWith("*MISC*") Or MyLine.StartsWith("*NET*") Or MyLine.StartsWith("*PART*") Or MyLine.StartsWith("*PARTDECAL*") Or MyLine.StartsWith("*PARTTYPE*") Or MyLine.StartsWith("*POUR*") Or MyLine.StartsWith("*ROUTE*") Or MyLine.StartsWith("*TESTPOINT*") Or MyLine.StartsWith("*TEXT*") Or MyLine.StartsWith("*LINES*") Or MyLine.StartsWith("*VIA*") Or MyLine.StartsWith("*CONNECTION*") Or MyLine.StartsWith("*CONN*") Or MyLine.StartsWith("*END*") Then
                    EndOfSection = True
                    Read = True
                ElseIf MyLine = "" Then
                    MyLine = Parser.ReadLine
                Else
                    MyPadsTestpoint = New PadsTestpoint(Format, ReadUnits, StoreUnits, ExtractUnits)
                    MyPadsTestpoint.Read(MyLine, Parser)
                    Add(MyPadsTestpoint)
                End If
                ' Keeps the Windows Forms UI responsive between records.
                Application.DoEvents()
            End While
        Catch ThreadEx As System.Threading.ThreadAbortException
            ' A thread abort is passed on without the error report below.
            Throw ThreadEx
        Catch ex As Exception
            ' Other failures, including an unknown carrier, are reported as a testpoint read error
            ' and then rethrown.
            PCBFunctions.ProcessErrorCode(Code, "PADS Reader/Writer V1.0", "Testpoint")
            Throw
        End Try
        Read = True
    End Function

    ''' <summary>
    ''' Each remark block is written at most once, just before the first testpoint that needs it, so
    ''' blocks appear in the order the testpoint kinds are first met. For PIN(NET1), PIN(.NONE.),
    ''' VIA, the pin block comes before the first line, the unused-pin block before the second and
    ''' the via block before the third.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As StreamWriter)
        Dim RefdesWrittenPin As Boolean = False
        Dim SigNameWrittenPin As Boolean = False
        Dim RefdesWrittenVia As Boolean = False
        Dim Testpoint As PadsTestpoint

        StreamWrite.WriteLine("*TESTPOINT*")
        StreamWrite.WriteLine()
        If Not Testpoints Is Nothing Then
            For Each Testpoint In Testpoints
                If Testpoint.Carrier = "PIN" And Not RefdesWrittenPin Then
                    StreamWrite.WriteLine("*REMARK* TEST POINTS ON COMPONENT PINS")
                    StreamWrite.WriteLine("*REMARK* PIN XLOC YLOC SIDE SIGNAME REFDES.PIN")
                    RefdesWrittenPin = True
                End If
                ' If the first PIN testpoint is on .NONE., it gets both the pin block and this
                ' one.
                If Testpoint.Carrier = "PIN" And Testpoint.SigName = ".NONE." And Not SigNameWrittenPin Then
                    StreamWrite.WriteLine("*REMARK* TEST POINTS ON UNUSED PINS")
                    StreamWrite.WriteLine("*REMARK* PIN XLOC YLOC SIDE .NONE. REFDES.PIN")
                    SigNameWrittenPin = True
                End If
                If Testpoint.Carrier = "VIA" And Not RefdesWrittenVia Then
                    StreamWrite.WriteLine("*REMARK* TEST POINTS ON VIAS")
                    StreamWrite.WriteLine("*REMARK* VIA XLOC YLOC SIDE SIGNAME SYMBOLNAME")
                    RefdesWrittenVia = True
                End If
                Testpoint.Write(StreamWrite)
            Next
            ' The closing empty line is written only when the list exists.
            StreamWrite.WriteLine()
        End If
    End Sub
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
