' Reads and writes the part list and the connection list of a line-based board text file, along
' with the per-line records inside them. Each section Read shares one PCBParser with its children
' and treats MyLine as a cursor: a record's Read takes its fields off the front of MyLine and then
' loads the next line, so the caller always sees the next unhandled line. A section ends at a line
' starting with another section keyword, and that line is left in MyLine for whatever reads the
' following section. Write methods emit fields in the same order Read takes them. Read, store and
' extract units are fixed in each constructor and handed on to every child object. Option Compare
' Text makes the = and <> string tests here case-insensitive, so a glue tag of g counts as glued,
' but the StartsWith keyword tests stay case-sensitive.
Option Compare Text

Imports System.IO
Imports System.Windows.Forms
Imports PrilaRo


''' <summary>
''' One part placement record: a single field line, an optional .REUSE. line, and the label records
''' that follow it.
''' </summary>
Public Class PadsPart
    Inherits PCBAtom
    Private pp_RefDes As String
    Private pp_PartTypeName As String
    ''' <summary>
    ''' Held in StoreUnits; the X and Y properties convert on every get and set.
    ''' </summary>
    Private pp_X As Double
    Private pp_Y As Double
    Private pp_Orientation As Double
    Private pp_Glue As PadsGlue
    Private pp_Mirror As Boolean
    Private pp_Alt As Integer
    Private pp_ClusterID As String
    Private pp_ClusterAttr As Integer
    Private pp_BrotherID As String
    ''' <summary>
    ''' Label count as parsed from the part line; it decides how many label records Read consumes,
    ''' while Write emits the actual list count instead.
    ''' </summary>
    Private pp_nLabels As Integer
    Private pp_ReuseInstance As String
    Private pp_ReusePartRefDes As String
    ''' <summary>
    ''' Stays Nothing until Add creates it, so readers of Labels must allow for a missing list.
    ''' </summary>
    Private pp_Labels As List(Of PadsLabel)

    Public Property RefDes() As String
        Get
            RefDes = pp_RefDes
        End Get
        Set(ByVal value As String)
            pp_RefDes = value
        End Set
    End Property

    Public Property PartTypeName() As String
        Get
            PartTypeName = pp_PartTypeName
        End Get
        Set(ByVal value As String)
            pp_PartTypeName = value
        End Set
    End Property

    ''' <summary>
    ''' The setter converts from ReadUnits to StoreUnits and the getter converts from StoreUnits to
    ''' ExtractUnits, so a value set and read back comes out in extract units, not in the units it
    ''' went in with.
    ''' </summary>
    Public Property X() As Double
        Get
            X = ConvertUnits(pp_X, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            pp_X = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

    Public Property Y() As Double
        Get
            Y = ConvertUnits(pp_Y, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            pp_Y = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

    Public Property Orientation() As Double
        Get
            Orientation = pp_Orientation
        End Get
        Set(ByVal value As Double)
            pp_Orientation = value
        End Set
    End Property

    Public Property Glue() As PadsGlue
        Get
            Glue = pp_Glue
        End Get
        Set(ByVal value As PadsGlue)
            pp_Glue = value
        End Set
    End Property

    Public Property Mirror() As Boolean
        Get
            Mirror = pp_Mirror
        End Get
        Set(ByVal value As Boolean)
            pp_Mirror = value
        End Set
    End Property

    Public Property Alt() As Integer
        Get
            Alt = pp_Alt
        End Get
        Set(ByVal value As Integer)
            pp_Alt = value
        End Set
    End Property

    Public Property ClusterID() As String
        Get
            ClusterID = pp_ClusterID
        End Get
        Set(ByVal value As String)
            pp_ClusterID = value
        End Set
    End Property

    Public Property ClusterAttr() As Integer
        Get
            ClusterAttr = pp_ClusterAttr
        End Get
        Set(ByVal value As Integer)
            pp_ClusterAttr = value
        End Set
    End Property

    Public Property BrotherID() As String
        Get
            BrotherID = pp_BrotherID
        End Get
        Set(ByVal value As String)
            pp_BrotherID = value
        End Set
    End Property

    Public Property ReuseInstance() As String
        Get
            ReuseInstance = pp_ReuseInstance
        End Get
        Set(ByVal value As String)
            pp_ReuseInstance = value
        End Set
    End Property

    Public Property ReusePartRefDes() As String
        Get
            ReusePartRefDes = pp_ReusePartRefDes
        End Get
        Set(ByVal value As String)
            pp_ReusePartRefDes = value
        End Set
    End Property

    Public Property Labels() As List(Of PadsLabel)
        Get
            Labels = pp_Labels
        End Get
        Set(ByVal value As List(Of PadsLabel))
            pp_Labels = value
        End Set
    End Property

    ''' <summary>
    ''' Returns 0 when no label list has been created yet.
    ''' </summary>
    Private Function Num_Labels() As Integer
        Dim Count As Integer = 0
        If Labels IsNot Nothing Then
            Count = Labels.Count
        End If
        Num_Labels = Count
    End Function

    Public Sub Add(ByVal Label As PadsLabel)

        If Labels Is Nothing Then
            Labels = New List(Of PadsLabel)
        End If
        Labels.Add(Label)

    End Sub

    ''' <summary>
    ''' On entry MyLine holds the part line, with fields in this order: designator, type, X, Y,
    ''' orientation, glue tag, mirror tag, alternate, then optional cluster ID, cluster attribute,
    ''' brother ID and label count. On return MyLine holds the first line after this part's labels.
    ''' The result is always True; parse failures surface as exceptions for the section to handle.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser, ByVal Version As PadsVersion) As Boolean

        Dim Tag As String = ""
        Dim Label As PadsLabel

        Parser.Parse_String(MyLine, RefDes)
        Parser.Parse_String(MyLine, PartTypeName)
        ' X and Y are properties passed ByRef, so VB writes the parsed number back through the
        ' setter, which converts it from ReadUnits to StoreUnits.
        Parser.Parse_Double(MyLine, X)
        Parser.Parse_Double(MyLine, Y)
        Parser.Parse_Double(MyLine, Orientation)
        'Glue
        Parser.Parse_Tag(MyLine, Tag)
        ' Only a G tag gives Glued; U or any other tag leaves the default of Unglued.
        Glue = PadsGlue.Unglued
        If Tag = "G" Then
            Glue = PadsGlue.Glued
        End If
        'Mirror
        Parser.Parse_Tag(MyLine, Tag)
        ' Only an M tag mirrors; N or anything else leaves Mirror False.
        Mirror = False
        If Tag = "M" Then
            Mirror = True
        End If
        Parser.Parse_Integer(MyLine, Alt)
        Parser.Parse_String(MyLine, ClusterID, StringType.NoQuotes, OptionalType.OptionalProp)
        Parser.Parse_Integer(MyLine, ClusterAttr, OptionalType.OptionalProp)
        Parser.Parse_String(MyLine, BrotherID, StringType.NoQuotes, OptionalType.OptionalProp)
        Parser.Parse_Integer(MyLine, pp_nLabels, OptionalType.OptionalProp)
        ' The part line is fully consumed here, so the next line is loaded before looking for the
        ' optional reuse line.
        MyLine = Parser.ReadLine

        If MyLine.StartsWith(".REUSE.") Then
            ' The first token is the .REUSE. keyword itself, parsed into Tag only to remove it
            ' from the line.
            Parser.Parse_String(MyLine, Tag, StringType.NoQuotes, OptionalType.NotOptionalProp)
            Parser.Parse_String(MyLine, ReuseInstance, StringType.NoQuotes, OptionalType.NotOptionalProp)
            Parser.Parse_String(MyLine, ReusePartRefDes, StringType.NoQuotes, OptionalType.NotOptionalProp)
            MyLine = Parser.ReadLine
        End If

        ' With a count of 0 the loop does not run. Blank lines are skipped before each label, and
        ' every label gets the part's format and unit settings.
        For i As Integer = 1 To pp_nLabels
            Do While MyLine = ""
                MyLine = Parser.ReadLine
            Loop
            Label = New PadsLabel(Format, ReadUnits, StoreUnits, ExtractUnits)
            Label.Read(MyLine, Parser, Version)
            Add(Label)
        Next

        Read = True
    End Function

    ''' <summary>
    ''' Fields go out in the order Read expects, so a written part can be read back.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As StreamWriter, ByVal Version As PadsVersion)
        Const CharPerLine As Integer = 16
        Dim Label As PadsLabel
        Dim CharCount As Integer = 0

        ' In VB, a String compared to Nothing with <> treats Nothing as the empty string, so an
        ' empty designator is skipped just like a missing one.
        If Me.RefDes <> Nothing Then
            StreamWrite.Write(Me.RefDes)
            CharCount += Me.RefDes.Length
        End If
        ' CharCount holds the designator length, for example 2 for R1, and goes to Add_Space with
        ' the limit 15, so the spacing before the type name depends on the designator length.
        PadsAsciiHeaderSection.Add_Space(StreamWrite, CharCount, CharPerLine - 1)
        If Me.PartTypeName <> Nothing Then
            StreamWrite.Write(" " & Me.PartTypeName)
        End If
        ' The getters return X and Y in ExtractUnits, and Convert.ToString writes them with
        ' default Double formatting.
        StreamWrite.Write(" " & Convert.ToString(Me.X))
        StreamWrite.Write(" " & Convert.ToString(Me.Y))
        StreamWrite.Write(" " & PadsLabel.ConvertDouble(Me.Orientation, 3))
        ' Glue is written as G or U and mirror as M or N, the tags Read tests for.
        If Me.Glue = PadsGlue.Glued Then
            StreamWrite.Write(" G")
        Else
            StreamWrite.Write(" U")
        End If
        If Me.Mirror = False Then
            StreamWrite.Write(" N")
        Else
            StreamWrite.Write(" M")
        End If
        StreamWrite.Write(" " & Convert.ToString(Me.Alt))

        ' The cluster fields are written only when both the cluster ID and the brother ID are
        ' non-empty. If only one is set, the ID, the attribute and the brother ID are all left
        ' out.
        If Me.ClusterID <> Nothing And Me.BrotherID <> Nothing Then
            If Me.ClusterID <> Nothing Then
                StreamWrite.Write(" ")
                StreamWrite.Write(Me.ClusterID)
            End If
            StreamWrite.Write(" " & Convert.ToString(Me.ClusterAttr))
            If Me.BrotherID <> Nothing Then
                StreamWrite.Write(" " & Me.BrotherID)
            End If
        End If
        ' The count comes from the label list, not from the value parsed earlier, and is omitted
        ' when it is 0.
        If Me.Num_Labels <> 0 Then
            StreamWrite.Write(" " & Convert.ToString(Me.Num_Labels))
        End If
        StreamWrite.WriteLine()
        ' Unlike the <> Nothing tests above, IsNot Nothing lets an empty instance string still
        ' produce a .REUSE. line.
        If Me.ReuseInstance IsNot Nothing Then
            StreamWrite.WriteLine(".REUSE. " & Me.ReuseInstance & " " & Me.ReusePartRefDes)
        End If

        If Me.Labels IsNot Nothing Then

            For Each Label In Me.Labels
                Call Label.Write(StreamWrite, Version)
            Next
        End If

    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class

''' <summary>
''' Holds the parts of one part section in file order.
''' </summary>
Public Class PadsAsciiPartSection
    Inherits PCBAtom
    Private paps_Parts As List(Of PadsPart)

    Public Property Parts() As List(Of PadsPart)
        Get
            Parts = paps_Parts
        End Get
        Set(ByVal value As List(Of PadsPart))
            paps_Parts = value
        End Set
    End Property

    Public Function Num_Parts() As Integer
        Dim Count As Integer = 0
        If Parts IsNot Nothing Then
            Count = Parts.Count
        End If
        Num_Parts = Count
    End Function

    Public Sub Add(ByVal Part As PadsPart)

        If Parts Is Nothing Then
            Parts = New List(Of PadsPart)
        End If
        Parts.Add(Part)

    End Sub

    ''' <summary>
    ''' On entry MyLine holds the section header, which is dropped by loading the next line. Remark
    ''' and blank lines are skipped, a section keyword ends the loop, and any other line starts a
    ''' PadsPart. The loop condition is tested before each line is handled, so once the parser
    ''' reports end of stream the line already in MyLine is left unprocessed.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser, ByVal Version As PadsVersion) As Boolean

        Dim ExitCode As ErrorCodes
        Dim Complete As Boolean = False
        Dim Part As PadsPart = Nothing

        Try
            ExitCode = ErrorCodes.PartReadError
            MyLine = Parser.ReadLine

            ' Complete is set only by a section keyword, so without one the loop runs to the end
            ' of the stream.
            Do Until Complete = True Or Parser.EndOfStream
                Parser.Eat_White_Space(MyLine)
                If MyLine.StartsWith("*REMARK*") Then
                    ' The *PART* keyword is not in the stop list below, so a second part header
                    ' line would be treated as a part record.
                    MyLine = Parser.ReadLine

                ElseIf (MyLine.StartsWith("*PCB*")) Or
                    (MyLine.StartsWith("*REUSE*")) Or
                    (MyLine.StartsWith("*CLUSTER*")) Or
                    (MyLine.StartsWith("*GET*")) Or
                    (MyLine.StartsWith("*JUMPER*")) Or
                    (MyLine.StartsWith("*LINES*")) Or
                    (MyLine.StartsWith("*MISC*")) Or
                    (MyLine.StartsWith("*NET*")) Or
                    (MyLine.StartsWith("*PARTDECAL*")) Or
                    (MyLine.StartsWith("*PARTTYPE*")) Or
                    (MyLine.StartsWith("*POUR*")) Or
                    (MyLine.StartsWith("*ROUTE*")) Or
                    (MyLine.StartsWith("*TESTPOINT*")) Or
                    (MyLine.StartsWith("*TEXT*")) Or
                    (MyLine.StartsWith("*VIA*")) Or
                    (MyLine.StartsWith("*CONNECTION*")) Or
                    (MyLine.StartsWith("*CONN*")) Or
                    (MyLine.StartsWith("*END*")) Then
                    Complete = True
                    Read = True

                ElseIf MyLine = "" Then
                    MyLine = Parser.ReadLine

                Else
                    ' PadsPart.Read loads the next line itself, so this branch does not call
                    ' ReadLine.
                    Part = New PadsPart(Format, ReadUnits, StoreUnits, ExtractUnits)
                    Part.Read(MyLine, Parser, Version)
                    Me.Add(Part)

                End If

                ' Pending window messages are processed after each line so the UI stays responsive
                ' during long files. Any handler that runs here runs in the middle of the read.
                Application.DoEvents()

            Loop

        Catch exc As System.Threading.ThreadAbortException
            ' An aborted thread is passed straight on, so a cancelled read is not reported as a
            ' part error.
            Throw exc
        Catch exc As Exception
            ' The message names the most recently created part, which is the one whose Read was
            ' running if the failure came from there. The original exception is then rethrown.
            PCBFunctions.ProcessErrorCode(ExitCode, "PADS Reader/Writer V1.0", "in Part Type: " & Part.RefDes)
            Throw
        End Try

        Read = True

    End Function

    ''' <summary>
    ''' Writes the section keyword, the remark lines that document the field order, and then every
    ''' part. The closing blank line is written only when a part list exists.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As StreamWriter, ByVal Version As PadsVersion)
        Const SectionID = "*PART*       ITEMS"
        Dim Part As PadsPart

        StreamWrite.WriteLine(SectionID)
        StreamWrite.WriteLine()
        StreamWrite.WriteLine("*REMARK* REFNM PTYPENM X Y ORI GLUE MIRROR ALT CLSTID CLSTATTR BROTHERID LABELS")
        StreamWrite.WriteLine("*REMARK* .REUSE. INSTANCE RPART")
        StreamWrite.WriteLine("*REMARK* VISIBLE XLOC YLOC ORI LEVEL HEIGTH WIDTH MIRRORED HJUST VJUST RIGHTREADING")
        StreamWrite.WriteLine("*REMARK* FONTSTYLE FONTFACE")
        StreamWrite.WriteLine()

        If Me.Parts IsNot Nothing Then

            For Each Part In Me.Parts
                Call Part.Write(StreamWrite, Version)
            Next
            StreamWrite.WriteLine()
        End If

    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class

''' <summary>
''' One signal block: a header line followed by the pin-pair lines that belong to it.
''' </summary>
Public Class PadsConnection
    Inherits PCBAtom
    Private pr_SignalHeader As PadsSignalHeader
    Private pr_PinPairLines As List(Of PadsPinPairLine)

    Public Property SignalHeader() As PadsSignalHeader
        Get
            SignalHeader = pr_SignalHeader
        End Get
        Set(ByVal value As PadsSignalHeader)
            pr_SignalHeader = value
        End Set
    End Property

    Public Property PinPairLines() As List(Of PadsPinPairLine)
        Get
            PinPairLines = pr_PinPairLines
        End Get
        Set(ByVal value As List(Of PadsPinPairLine))
            pr_PinPairLines = value
        End Set
    End Property

    Private Function Num_PinPairLines() As Integer
        Dim Count As Integer = 0
        If PinPairLines IsNot Nothing Then
            Count = PinPairLines.Count
        End If
        Num_PinPairLines = Count
    End Function

    Private Sub Add(ByVal PinPairLine As PadsPinPairLine)
        If PinPairLines Is Nothing Then
            PinPairLines = New List(Of PadsPinPairLine)
        End If
        PinPairLines.Add(PinPairLine)

    End Sub

    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

        Dim Complete As Boolean = False
        Dim Pins As PadsPinPairLine = Nothing

        SignalHeader = New PadsSignalHeader(Format, ReadUnits, StoreUnits, ExtractUnits)

        SignalHeader.Read(MyLine, Parser)

        ' As in the section loops, the line held when the parser reports end of stream is not
        ' parsed.
        Do Until Complete = True Or Parser.EndOfStream
            Parser.Eat_White_Space(MyLine)
            If MyLine.StartsWith("*REMARK*") Then
                MyLine = Parser.ReadLine

            ElseIf (MyLine.StartsWith("*PCB*")) Or
                (MyLine.StartsWith("*REUSE*")) Or
                (MyLine.StartsWith("*CLUSTER*")) Or
                (MyLine.StartsWith("*GET*")) Or
                (MyLine.StartsWith("*JUMPER*")) Or
                (MyLine.StartsWith("*LINES*")) Or
                (MyLine.StartsWith("*MISC*")) Or
                (MyLine.StartsWith("*NET*")) Or
                (MyLine.StartsWith("*PART*")) Or
                (MyLine.StartsWith("*PARTDECAL*")) Or
                (MyLine.StartsWith("*PARTTYPE*")) Or
                (MyLine.StartsWith("*POUR*")) Or
                (MyLine.StartsWith("*ROUTE*")) Or
                (MyLine.StartsWith("*TESTPOINT*")) Or
                (MyLine.StartsWith("*TEXT*")) Or
                (MyLine.StartsWith("*VIA*")) Or
                (MyLine.StartsWith("*END*")) Then
                Complete = True

            ElseIf MyLine.StartsWith("*SIG*") Or MyLine.StartsWith("*SIGNAL*") Then
                Complete = True

            ElseIf MyLine = "" Then
                MyLine = Parser.ReadLine

            Else
                ' Every other non-blank line is one pin pair, and PadsPinPairLine.Read advances
                ' MyLine past it.
                Pins = New PadsPinPairLine(Format, ReadUnits, StoreUnits, ExtractUnits)
                Pins.Read(MyLine, Parser)
                Me.Add(Pins)

            End If

        Loop

        Read = True


    End Function

    ''' <summary>
    ''' A blank line follows each signal block.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As StreamWriter)
        Dim PinPairLine As PadsPinPairLine

        If SignalHeader IsNot Nothing Then
            SignalHeader.Write(StreamWrite)
        End If

        If Me.PinPairLines IsNot Nothing Then
            For Each PinPairLine In Me.PinPairLines
                PinPairLine.Write(StreamWrite)
            Next
        End If
        StreamWrite.WriteLine()

    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub


End Class

''' <summary>
''' Holds the signal blocks of one connection section in file order.
''' </summary>
Public Class PadsAsciiConnectionSection
    Inherits PCBAtom
    Private pars_Connections As List(Of PadsConnection)

    Public Property Connections() As List(Of PadsConnection)
        Get
            Connections = pars_Connections
        End Get
        Set(ByVal value As List(Of PadsConnection))
            pars_Connections = value
        End Set
    End Property

    Public Function Num_Connections() As Integer
        Dim Count As Integer = 0
        If Connections IsNot Nothing Then
            Count = Connections.Count
        End If
        Num_Connections = Count
    End Function

    Public Sub Add(ByVal Connection As PadsConnection)

        If Connections Is Nothing Then
            Connections = New List(Of PadsConnection)
        End If
        Connections.Add(Connection)

    End Sub

    ''' <summary>
    ''' On entry MyLine holds the section header, which is dropped. Any line that is not a remark, a
    ''' blank or a section keyword starts a new PadsConnection and is parsed as its signal header,
    ''' and that connection reads on until the next header. The result is True on a normal return;
    ''' errors are reported and then rethrown.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

        Dim Connection As PadsConnection
        Dim ExitCode As ErrorCodes
        Dim Complete As Boolean = False
        Connection = Nothing

        Try
            ExitCode = ErrorCodes.ConnectionReadError
            MyLine = Parser.ReadLine

            Do Until Complete = True Or Parser.EndOfStream
                Parser.Eat_White_Space(MyLine)
                If MyLine.StartsWith("*REMARK*") Then
                    MyLine = Parser.ReadLine

                ElseIf (MyLine.StartsWith("*PCB*")) Or
                    (MyLine.StartsWith("*REUSE*")) Or
                    (MyLine.StartsWith("*CLUSTER*")) Or
                    (MyLine.StartsWith("*GET*")) Or
                    (MyLine.StartsWith("*JUMPER*")) Or
                    (MyLine.StartsWith("*LINES*")) Or
                    (MyLine.StartsWith("*MISC*")) Or
                    (MyLine.StartsWith("*NET*")) Or
                    (MyLine.StartsWith("*PART*")) Or
                    (MyLine.StartsWith("*PARTDECAL*")) Or
                    (MyLine.StartsWith("*PARTTYPE*")) Or
                    (MyLine.StartsWith("*POUR*")) Or
                    (MyLine.StartsWith("*ROUTE*")) Or
                    (MyLine.StartsWith("*TESTPOINT*")) Or
                    (MyLine.StartsWith("*TEXT*")) Or
                    (MyLine.StartsWith("*VIA*")) Or
                    (MyLine.StartsWith("*END*")) Then
                    Complete = True
                    Read = True

                ElseIf MyLine = "" Then
                    MyLine = Parser.ReadLine

                Else
                    Connection = New PadsConnection(Format, ReadUnits, StoreUnits, ExtractUnits)
                    Connection.Read(MyLine, Parser)
                    Me.Add(Connection)

                End If

                ' Processes pending window messages once per loop pass, as the part section does.
                Application.DoEvents()

            Loop

        Catch exc As System.Threading.ThreadAbortException
            ' Lets a thread abort through without reporting a connection error.
            Throw exc
        Catch exc As Exception
            PCBFunctions.ProcessErrorCode(ExitCode, "PADS Reader/Writer V1.0", "Connection")
            Throw
        End Try

        Read = True

    End Function

    ''' <summary>
    ''' Writes the section keyword and its remark lines, then every connection, each ending with its
    ''' own blank line.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As StreamWriter)
        Const SectionID = "*CONNECTION*"
        Dim Connection As PadsConnection

        StreamWrite.WriteLine(SectionID)
        StreamWrite.WriteLine()
        StreamWrite.WriteLine("*REMARK* *SIGNAL* SIGNAME SIGFLAG COLOR")
        StreamWrite.WriteLine("*REMARK* REFNM.PIN .REUSE. INSTANCE RSIG REFNM.PIN .REUSE. INSTANCE RSIG")
        StreamWrite.WriteLine()
        If Me.Connections IsNot Nothing Then
            For Each Connection In Me.Connections
                Call Connection.Write(StreamWrite)
            Next
            StreamWrite.WriteLine()
        End If

    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class

''' <summary>
''' The header line of one signal block. -1 and -100 mark a flag or colour that is absent.
''' </summary>
Public Class PadsSignalHeader
    Inherits PCBAtom
    Private psh_SignalString As String
    Private psh_Name As String
    Private psh_SigFlag As Long
    Private psh_Color As Integer

    Public Property SignalString() As String
        Get
            SignalString = psh_SignalString
        End Get
        Set(ByVal value As String)
            psh_SignalString = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Name = psh_Name
        End Get
        Set(ByVal value As String)
            psh_Name = value
        End Set
    End Property

    Public Property SigFlag() As Long
        Get
            SigFlag = psh_SigFlag
        End Get
        Set(ByVal value As Long)
            psh_SigFlag = value
        End Set
    End Property

    Public Property Color() As Integer
        Get
            Color = psh_Color
        End Get
        Set(ByVal value As Integer)
            psh_Color = value
        End Set
    End Property

    ''' <summary>
    ''' The first token, for example *SIGNAL* or *SIG*, is kept in SignalString and written back
    ''' unchanged. Flag and colour are optional, and MyLine moves to the next line afterwards.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

        Parser.Parse_String(MyLine, SignalString)
        Parser.Parse_String(MyLine, Name)
        Parser.Parse_Long(MyLine, SigFlag, OptionalType.OptionalProp)
        Parser.Parse_Integer(MyLine, Color, OptionalType.OptionalProp)
        MyLine = Parser.ReadLine
        Read = True

    End Function

    Public Sub Write(ByRef StreamWrite As StreamWriter)

        StreamWrite.Write(Me.SignalString)
        StreamWrite.Write(" ")
        StreamWrite.Write(Me.Name)
        ' A flag still equal to -1 is left out, so a header that only had a name is written as
        ' "*SIGNAL* GND". A real flag value of -1 would be left out as well.
        If Me.SigFlag <> -1 Then
            StreamWrite.Write(" ")
            StreamWrite.Write(Convert.ToString(Me.SigFlag))
        End If
        If Me.Color <> -100 Then
            StreamWrite.Write(" ")
            StreamWrite.Write(Convert.ToString(Me.Color))
        End If
        StreamWrite.WriteLine()

    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' These markers are set before Read runs, so any field Read does not fill keeps its marker
        ' and Write leaves it out.
        SigFlag = -1
        Color = -100
    End Sub
End Class

''' <summary>
''' One line joining two pins. Each end is written as designator.pin, with an optional .REUSE.
''' instance-and-signal group after it.
''' </summary>
Public Class PadsPinPairLine
    Inherits PCBAtom
    Private psh_RefDes1 As String
    Private psh_Pin1 As String
    Private psh_ReuseInstance1 As String
    Private psh_ReuseSignal1 As String
    Private psh_RefDes2 As String
    Private psh_Pin2 As String
    Private psh_ReuseInstance2 As String
    Private psh_ReuseSignal2 As String

    Public Property RefDes1() As String
        Get
            RefDes1 = psh_RefDes1
        End Get
        Set(ByVal value As String)
            psh_RefDes1 = value
        End Set
    End Property

    Public Property Pin1() As String
        Get
            Pin1 = psh_Pin1
        End Get
        Set(ByVal value As String)
            psh_Pin1 = value
        End Set
    End Property

    Public Property ReuseInstance1() As String
        Get
            ReuseInstance1 = psh_ReuseInstance1
        End Get
        Set(ByVal value As String)
            psh_ReuseInstance1 = value
        End Set
    End Property

    Public Property ReuseSignal1() As String
        Get
            ReuseSignal1 = psh_ReuseSignal1
        End Get
        Set(ByVal value As String)
            psh_ReuseSignal1 = value
        End Set
    End Property

    Public Property RefDes2() As String
        Get
            RefDes2 = psh_RefDes2
        End Get
        Set(ByVal value As String)
            psh_RefDes2 = value
        End Set
    End Property

    Public Property Pin2() As String
        Get
            Pin2 = psh_Pin2
        End Get
        Set(ByVal value As String)
            psh_Pin2 = value
        End Set
    End Property

    Public Property ReuseInstance2() As String
        Get
            ReuseInstance2 = psh_ReuseInstance2
        End Get
        Set(ByVal value As String)
            psh_ReuseInstance2 = value
        End Set
    End Property

    Public Property ReuseSignal2() As String
        Get
            ReuseSignal2 = psh_ReuseSignal2
        End Get
        Set(ByVal value As String)
            psh_ReuseSignal2 = value
        End Set
    End Property

    ''' <summary>
    ''' The pattern "(.*)\.(.*)" is greedy, so it splits the token at the last dot: U12.5 gives
    ''' designator U12 and pin 5, and J1.A.2 gives J1.A and 2. A token with no dot does not match,
    ''' and that end's designator and pin stay as they were.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim regex As System.Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex("(.*)\.(.*)")
        Dim Line1 As String = ""
        Dim Reg As String = ""

        Parser.Parse_String(MyLine, Line1)
        Dim theMatch As System.Text.RegularExpressions.Match = regex.Match(Line1)
        If theMatch.Success Then
            Dim matchGroup As System.Text.RegularExpressions.Group = theMatch.Groups(1)
            Dim capCollection As System.Text.RegularExpressions.CaptureCollection = matchGroup.Captures
            Dim thisCap As System.Text.RegularExpressions.Capture = capCollection(0)
            RefDes1 = thisCap.ToString
            matchGroup = theMatch.Groups(2)
            capCollection = matchGroup.Captures
            thisCap = capCollection(0)
            Pin1 = thisCap.ToString
        End If
        ' After the first endpoint, an optional .REUSE. group may follow. Its keyword is parsed
        ' into Reg only to remove it, and the instance and signal follow.
        Parser.Eat_White_Space(MyLine)
        If MyLine.StartsWith(".REUSE.") Then
            Parser.Parse_String(MyLine, Reg)
            Parser.Parse_String(MyLine, ReuseInstance1)
            Parser.Parse_String(MyLine, ReuseSignal1)
        End If

        ' The second endpoint uses the same split as the first.
        Parser.Parse_String(MyLine, Line1)
        theMatch = regex.Match(Line1)
        If theMatch.Success Then
            Dim matchGroup As System.Text.RegularExpressions.Group = theMatch.Groups(1)
            Dim capCollection As System.Text.RegularExpressions.CaptureCollection = matchGroup.Captures
            Dim thisCap As System.Text.RegularExpressions.Capture = capCollection(0)
            RefDes2 = thisCap.ToString
            matchGroup = theMatch.Groups(2)
            capCollection = matchGroup.Captures
            thisCap = capCollection(0)
            Pin2 = thisCap.ToString
        End If

        Parser.Eat_White_Space(MyLine)
        If MyLine.StartsWith(".REUSE.") Then
            Parser.Parse_String(MyLine, Reg)
            Parser.Parse_String(MyLine, ReuseInstance2)
            Parser.Parse_String(MyLine, ReuseSignal2)
        End If
        ' Each pair takes exactly one line, so the cursor moves on after both endpoints.
        MyLine = Parser.ReadLine
        Read = True

    End Function

    ''' <summary>
    ''' Writes the first endpoint. If it has a reuse group, that group and a trailing space come
    ''' next; if not, spacing is added through Add_Space with the limit 10. The second endpoint and
    ''' its optional reuse group follow.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As StreamWriter)
        Dim WhiteSpace As Integer = 10
        Dim CharCount As Integer = 0

        ' Length of designator, dot and pin, for example R10.2 gives 3 + 1 + 1 = 5.
        CharCount += Me.RefDes1.Length + 1 + Me.Pin1.Length
        StreamWrite.Write(Me.RefDes1)
        StreamWrite.Write(".")
        StreamWrite.Write(Me.Pin1)
        ' An empty instance string counts as absent under <> Nothing, so the line is padded
        ' instead.
        If Me.ReuseInstance1 <> Nothing Then
            StreamWrite.Write(" .REUSE. " & Me.ReuseInstance1 & " " & Me.ReuseSignal1 & " ")
        Else
            PadsAsciiHeaderSection.Add_Space(StreamWrite, CharCount, WhiteSpace)
        End If
        StreamWrite.Write(Me.RefDes2)
        StreamWrite.Write(".")
        StreamWrite.Write(Me.Pin2)
        If Me.ReuseInstance2 <> Nothing Then
            StreamWrite.Write(" .REUSE. " & Me.ReuseInstance2 & " " & Me.ReuseSignal2)
        End If
        StreamWrite.WriteLine()

    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class
