' Parses and writes the lines section, the cluster section and its entries, and via definitions
' with their stack lines, all from a PADS ASCII layout file. Each section reader fetches a fresh
' line, then loops over the stream. It skips *REMARK* and blank lines and hands every other line
' to a new element object, whose Read must move MyLine past what it consumed. The header of any
' other section stops the loop and stays in MyLine for the caller. Elements receive the section's
' format and units, so coordinates go from ReadUnits into StoreUnits on input and out in
' ExtractUnits on output.
Option Compare Text

Imports PrilaRo

Public Class PadsAsciiLinesSection
    Inherits PCBAtom

    ''' <summary>
    ''' Holds the parsed line items in file order; stays Nothing until the first Add, so code
    ''' reading Lines directly must allow for Nothing.
    ''' </summary>
    Private pals_Lines As List(Of PadsLine)

    Property Lines() As List(Of PadsLine)
        Get
            Return pals_Lines
        End Get
        Set(ByVal value As List(Of PadsLine))
            pals_Lines = value
        End Set
    End Property

    ''' <summary>
    ''' Returns 0 rather than failing when no item has been added yet.
    ''' </summary>
    Function Num_Lines() As Integer
        Dim N_Lines As Integer = 0

        If Not Lines Is Nothing Then
            N_Lines = Lines.Count
        End If
        Return N_Lines
    End Function

    ''' <summary>
    ''' Creates the list lazily on first use, so an empty section never allocates one.
    ''' </summary>
    Sub Add(ByVal Line As PadsLine)
        If Lines Is Nothing Then
            Lines = New List(Of PadsLine)
        End If
        Lines.Add(Line)
    End Sub

    ''' <summary>
    ''' Reads the body of the *LINES* section. MyLine is ByRef: on return it holds the line that
    ''' ended the section, so the caller can dispatch on that header without re-reading. Returns
    ''' True on normal completion; any failure other than a thread abort is reported as
    ''' LinesReadError and rethrown.
    ''' </summary>
    Function Read(ByRef MyLine As String, ByRef Parser As PCBParser, ByVal Version As PadsVersion) As Boolean
        Dim ErrorCode As ErrorCodes
        Dim EndofSection As Boolean = False
        Dim Line As PadsLine = Nothing
        Try
            'Read data from file
            ErrorCode = ErrorCodes.LinesReadError
            ' The incoming MyLine is overwritten without being inspected, so the caller must
            ' already have dealt with the *LINES* header.
            MyLine = Parser.ReadLine
            ' MyLine only advances in the remark and blank branches or inside PadsLine.Read, so an
            ' element reader that did not consume its line would make this loop spin forever.
            Do Until EndofSection Or Parser.EndOfStream
                Parser.Eat_White_Space(MyLine)
                ' Remark lines, such as the captions Write emits, carry no data and are skipped.
                If MyLine.StartsWith("*REMARK*") Then
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("*PCB*") Or _
                       MyLine.StartsWith("*REUSE*") Or _
                       MyLine.StartsWith("*CLUSTER*") Or _
                       MyLine.StartsWith("*GET*") Or _
                       MyLine.StartsWith("*JUMPER*") Or _
                       MyLine.StartsWith("*MISC*") Or _
                       MyLine.StartsWith("*NET*") Or _
                       MyLine.StartsWith("*PART*") Or _
                       MyLine.StartsWith("*PARTDECAL*") Or _
                       MyLine.StartsWith("*PARTTYPE*") Or _
                       MyLine.StartsWith("*POUR*") Or _
                       MyLine.StartsWith("*ROUTE*") Or _
                       MyLine.StartsWith("*TESTPOINT*") Or _
                       MyLine.StartsWith("*TEXT*") Or _
                       MyLine.StartsWith("*VIA*") Or _
                       MyLine.StartsWith("*CONNECTION*") Or _
                       MyLine.StartsWith("*CONN*") Or _
                       MyLine.StartsWith("*END*") Then
                    ' MyLine is deliberately not advanced, so the next section's header survives
                    ' for the caller.
                    EndofSection = True
                    Read = True
                ElseIf MyLine = "" Then
                    ' A line that is empty after Eat_White_Space is skipped.
                    MyLine = Parser.ReadLine
                Else
                    ' Each item gets the section's format and unit settings so its coordinates are
                    ' converted the same way as the section's.
                    Line = New PadsLine(Format, ReadUnits, StoreUnits, ExtractUnits)
                    Line.Read(MyLine, Parser, Version)
                    Add(Line)
                End If

                ' Pumps the Windows Forms message queue once per pass so the UI stays responsive
                ' on large sections; UI event handlers can therefore run in the middle of parsing.
                System.Windows.Forms.Application.DoEvents()
            Loop

        Catch Ex As System.Threading.ThreadAbortException
            ' Thread aborts pass through without an error code being reported.
            Throw Ex
        Catch ex As Exception
            ' ErrorCode is set before any read, so every other exception is reported as a lines
            ' read error and then rethrown with its original stack.
            PCBFunctions.ProcessErrorCode(ErrorCode, "PADS Reader/Writer V1.0", "Line")
            Throw
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Writes the header and remark captions, then each item in list order; the closing blank line
    ''' is written only when items exist.
    ''' </summary>
    Sub Write(ByRef StreamWrite As System.IO.StreamWriter, ByVal Version As PadsVersion)
        Dim Line As PadsLine

        StreamWrite.WriteLine("*LINES*      LINES ITEMS")
        StreamWrite.WriteLine()
        StreamWrite.WriteLine("*REMARK* NAME TYPE XLOC YLOC PIECES TEXT SIGSTR")
        StreamWrite.WriteLine("*REMARK* .REUSE. INSTANCE RSIGNAL")
        StreamWrite.WriteLine("*REMARK* PIECETYPE CORNERS WIDTHHGHT LEVEL RESTRICTIONS")
        StreamWrite.WriteLine("*REMARK* XLOC YLOC BEGINANGLE DELTAANGLE")
        StreamWrite.WriteLine("*REMARK* XLOC YLOC ORI LEVEL HEIGHT WIDTH MIRRORED HJUST VJUST")
        StreamWrite.WriteLine()
        If Not Lines Is Nothing Then
            For Each Line In Lines
                Line.Write(StreamWrite, Version)
            Next
            StreamWrite.WriteLine()
        End If
    End Sub

    Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.new(Format, rUnits, sUnits, eUnits)
    End Sub
End Class

''' <summary>
''' One cluster record: name, location, parent and cluster IDs, child count, two attribute strings
''' and a brother ID, read from and written to a single line in that order.
''' </summary>
Public Class PadsCluster
    Inherits PCBAtom
    Private pc_Name As String
    ''' <summary>
    ''' Kept in StoreUnits; the X and Y properties convert on every get and set.
    ''' </summary>
    Private pc_X, pc_Y As Double
    Private pc_ParentID, pc_ClusterID As String
    Private pc_ChildNum As Integer
    Private pc_Attributes, pc_Att2 As String
    Private pc_BrotherID As String

    Property Name() As String
        Get
            Return pc_Name
        End Get
        Set(ByVal Value As String)
            pc_Name = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter converts from ReadUnits to StoreUnits and the getter to ExtractUnits, so a value
    ''' read back differs from the one assigned whenever ReadUnits and ExtractUnits differ.
    ''' </summary>
    Property X() As Double
        Get
            Return ConvertUnits(pc_X, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pc_X = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    Property Y() As Double
        Get
            Return ConvertUnits(pc_Y, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pc_Y = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    Property ParentID() As String
        Get
            Return pc_ParentID
        End Get
        Set(ByVal Value As String)
            pc_ParentID = Value
        End Set
    End Property

    Property ClusterID() As String
        Get
            Return pc_ClusterID
        End Get
        Set(ByVal Value As String)
            pc_ClusterID = Value
        End Set
    End Property

    Property ChildNum() As Integer
        Get
            Return pc_ChildNum
        End Get
        Set(ByVal Value As Integer)
            pc_ChildNum = Value
        End Set
    End Property

    Property Attributes() As String
        Get
            Return pc_Attributes
        End Get
        Set(ByVal Value As String)
            pc_Attributes = Value
        End Set
    End Property

    Property Att2() As String
        Get
            Return pc_Att2
        End Get
        Set(ByVal Value As String)
            pc_Att2 = Value
        End Set
    End Property

    Property BrotherID() As String
        Get
            Return pc_BrotherID
        End Get
        Set(ByVal Value As String)
            pc_BrotherID = Value
        End Set
    End Property

    ''' <summary>
    ''' Parses the nine fields in file order; passing the properties lets the parsed X and Y go back
    ''' through their setters into StoreUnits. The final ReadLine leaves MyLine on the next record,
    ''' which is what keeps the section loop advancing.
    ''' </summary>
    Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Parser.Parse_String(MyLine, Name)
        Parser.Parse_Double(MyLine, X)
        Parser.Parse_Double(MyLine, Y)
        Parser.Parse_String(MyLine, ParentID)
        Parser.Parse_String(MyLine, ClusterID)
        Parser.Parse_Integer(MyLine, ChildNum)
        Parser.Parse_String(MyLine, Attributes)
        Parser.Parse_String(MyLine, Att2)
        Parser.Parse_String(MyLine, BrotherID)
        MyLine = Parser.ReadLine
        Return True
    End Function

    ''' <summary>
    ''' Writes the record as one unterminated line with fields aligned to the column stops C0 to C7.
    ''' CurrentPos accumulates the characters written and is passed to Add_Space with each stop; a
    ''' 3-character name, for example, leaves CurrentPos at 3 before padding toward column 17. Name,
    ''' Attributes and Att2 have Length read directly, so they must not be Nothing.
    ''' </summary>
    Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        Dim C0, C1, C2, C3, C4, C5, C6, C7 As Integer
        Dim CurrentPos As Integer = 0

        C0 = 17
        C1 = 27
        C2 = 37
        C3 = 44
        C4 = 51
        C5 = 58
        C6 = 64
        C7 = 70

        CurrentPos = CurrentPos + Name.Length
        StreamWrite.Write(Name)
        PadsAsciiHeaderSection.Add_Space(StreamWrite, CurrentPos, C0)
        ' X and Y go out through their getters, so they appear in ExtractUnits.
        CurrentPos = CurrentPos + Convert.ToString(X).Length
        StreamWrite.Write(Convert.ToString(X))
        PadsAsciiHeaderSection.Add_Space(StreamWrite, CurrentPos, C1)
        CurrentPos = CurrentPos + Convert.ToString(Y).Length
        StreamWrite.Write(Convert.ToString(Y))
        PadsAsciiHeaderSection.Add_Space(StreamWrite, CurrentPos, C2)
        CurrentPos = CurrentPos + Convert.ToString(ParentID).Length
        StreamWrite.Write(Convert.ToString(ParentID))
        PadsAsciiHeaderSection.Add_Space(StreamWrite, CurrentPos, C3)
        CurrentPos = CurrentPos + Convert.ToString(ClusterID).Length
        StreamWrite.Write(Convert.ToString(ClusterID))
        PadsAsciiHeaderSection.Add_Space(StreamWrite, CurrentPos, C4)
        CurrentPos = CurrentPos + Convert.ToString(ChildNum).Length
        StreamWrite.Write(Convert.ToString(ChildNum))
        PadsAsciiHeaderSection.Add_Space(StreamWrite, CurrentPos, C5)
        CurrentPos = CurrentPos + Attributes.Length
        StreamWrite.Write(Attributes)
        PadsAsciiHeaderSection.Add_Space(StreamWrite, CurrentPos, C6)
        CurrentPos = CurrentPos + Att2.Length
        StreamWrite.Write(Att2)
        PadsAsciiHeaderSection.Add_Space(StreamWrite, CurrentPos, C7)
        ' No padding follows the last field.
        StreamWrite.Write(BrotherID)
    End Sub

    Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.new(Format, rUnits, sUnits, eUnits)
    End Sub
End Class

Public Class PadsAsciiClusterSection
    Inherits PCBAtom

    ''' <summary>
    ''' Stays Nothing until the first Add.
    ''' </summary>
    Private pavs_Clusters As List(Of PadsCluster)

    Property Clusters() As List(Of PadsCluster)
        Get
            Return pavs_Clusters
        End Get
        Set(ByVal value As List(Of PadsCluster))
            pavs_Clusters = value
        End Set
    End Property

    Function Num_Clusters() As Integer
        Dim N_Clusters As Integer = 0

        If Not Clusters Is Nothing Then
            N_Clusters = Clusters.Count
        End If
        Return N_Clusters
    End Function

    Sub Add(ByVal Cluster As PadsCluster)
        If Clusters Is Nothing Then
            Clusters = New List(Of PadsCluster)
        End If
        Clusters.Add(Cluster)
    End Sub

    ''' <summary>
    ''' Works like the lines reader: skips remarks and blanks, stops on any other section header and
    ''' leaves it in MyLine, and builds a PadsCluster from each other line. PadsCluster.Read always
    ''' reads one further line, so every pass advances. Failures other than thread aborts are
    ''' reported as ClusterReadError and rethrown.
    ''' </summary>
    Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim ErrorCode As ErrorCodes
        Dim EndofSection As Boolean = False
        Dim Cluster As PadsCluster = Nothing

        Try
            'Read data from file
            ErrorCode = ErrorCodes.ClusterReadError
            MyLine = Parser.ReadLine
            Do Until EndofSection Or Parser.EndOfStream
                Parser.Eat_White_Space(MyLine)
                If MyLine.StartsWith("*REMARK*") Then
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("*PCB*") Or _
                       MyLine.StartsWith("*REUSE*") Or _
                       MyLine.StartsWith("*GET*") Or _
                       MyLine.StartsWith("*JUMPER*") Or _
                       MyLine.StartsWith("*LINES*") Or _
                       MyLine.StartsWith("*MISC*") Or _
                       MyLine.StartsWith("*NET*") Or _
                       MyLine.StartsWith("*PART*") Or _
                       MyLine.StartsWith("*PARTDECAL*") Or _
                       MyLine.StartsWith("*PARTTYPE*") Or _
                       MyLine.StartsWith("*POUR*") Or _
                       MyLine.StartsWith("*ROUTE*") Or _
                       MyLine.StartsWith("*TESTPOINT*") Or _
                       MyLine.StartsWith("*TEXT*") Or _
                       MyLine.StartsWith("*VIA*") Or _
                       MyLine.StartsWith("*CONNECTION*") Or _
                       MyLine.StartsWith("*CONN*") Or _
                       MyLine.StartsWith("*END*") Then
                    EndofSection = True
                    Read = True
                ElseIf MyLine = "" Then
                    MyLine = Parser.ReadLine
                Else
                    Cluster = New PadsCluster(Format, ReadUnits, StoreUnits, ExtractUnits)
                    Cluster.Read(MyLine, Parser)
                    Add(Cluster)
                End If

                System.Windows.Forms.Application.DoEvents()
            Loop

        Catch Ex As System.Threading.ThreadAbortException
            Throw Ex
        Catch ex As Exception
            PCBFunctions.ProcessErrorCode(ErrorCode, "PADS Reader/Writer V1.0", "Cluster")
            Throw
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Unlike the lines writer, the closing blank line is written even with no clusters, and each
    ''' record's line is ended here because PadsCluster.Write leaves it open.
    ''' </summary>
    Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        Dim Cluster As PadsCluster

        StreamWrite.WriteLine("*CLUSTER*  ITEMS")
        StreamWrite.WriteLine()
        StreamWrite.WriteLine("*REMARK* NAME  XLOC YLOC PARENTID CLUSTERID CHILD_NUM ATTRIBUTE ATT2 BROID")
        StreamWrite.WriteLine()
        If Not Clusters Is Nothing Then
            For Each Cluster In Clusters
                Cluster.Write(StreamWrite)
                StreamWrite.WriteLine()
            Next
        End If
        StreamWrite.WriteLine()
    End Sub

    Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.new(Format, rUnits, sUnits, eUnits)
    End Sub
End Class


''' <summary>
''' A via definition: name, drill size, optional drill start and end values, and a list of stack
''' lines whose count is carried on the via's header line.
''' </summary>
Public Class PadsVia
    Inherits PCBAtom

    Private pv_Name As String
    ''' <summary>
    ''' Kept in StoreUnits; Drill converts on get and set.
    ''' </summary>
    Private pv_Drill As Double
    Private pv_StackLines As List(Of PadsStackLine)
    Private pv_DrillStart As Integer
    Private pv_DrillEnd As Integer

    Property Name() As String
        Get
            Return pv_Name
        End Get
        Set(ByVal Value As String)
            pv_Name = Value
        End Set
    End Property

    Property Drill() As Double
        Get
            Return ConvertUnits(pv_Drill, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pv_Drill = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    Property StackLines() As List(Of PadsStackLine)
        Get
            Return pv_StackLines
        End Get
        Set(ByVal value As List(Of PadsStackLine))
            pv_StackLines = value
        End Set
    End Property

    Property DrillStart() As Integer
        Get
            Return pv_DrillStart
        End Get
        Set(ByVal value As Integer)
            pv_DrillStart = value
        End Set
    End Property

    Property DrillEnd() As Integer
        Get
            Return pv_DrillEnd
        End Get
        Set(ByVal value As Integer)
            pv_DrillEnd = value
        End Set
    End Property

    Function Num_StackLines() As Integer
        Dim N_Lines As Integer = 0

        If Not StackLines Is Nothing Then
            N_Lines = StackLines.Count
        End If
        Return N_Lines
    End Function

    Sub Add(ByVal StackLine As PadsStackLine)
        If StackLines Is Nothing Then
            StackLines = New List(Of PadsStackLine)
        End If
        StackLines.Add(StackLine)
    End Sub

    ''' <summary>
    ''' Parses the header fields, the last two optional, moves to the next line, then reads exactly
    ''' N_StackLines stack lines. The True passed to StackLine.Read matches the True that Write
    ''' passes to StackLine.Write.
    ''' </summary>
    Function Read(ByRef MyLine As String, ByRef Parser As PCBParser, ByVal Version As PadsVersion) As Boolean
        Dim I, N_StackLines As Integer
        Dim StackLine As PadsStackLine

        Parser.Parse_String(MyLine, Name)
        Parser.Parse_Double(MyLine, Drill)
        Parser.Parse_Double(MyLine, N_StackLines)
        Parser.Parse_Integer(MyLine, DrillStart, OptionalType.OptionalProp)
        Parser.Parse_Integer(MyLine, DrillEnd, OptionalType.OptionalProp)

        MyLine = Parser.ReadLine

        'Process stack lines
        For I = 1 To N_StackLines
            Parser.Eat_White_Space(MyLine)
            ' Skips empty lines so each stack line starts on a non-empty line; with a count of 0
            ' nothing here runs and MyLine stays on the line after the header.
            Do Until (Not MyLine = "")
                MyLine = Parser.ReadLine
            Loop
            StackLine = New PadsStackLine(Format, ReadUnits, StoreUnits, ExtractUnits)
            StackLine.Read(MyLine, Parser, True, Version)
            Add(StackLine)
        Next I

        Return True
    End Function

    ''' <summary>
    ''' Writes the header, taking the count from the list itself, then each stack line. An Integer
    ''' compared with Nothing is compared with 0, so DrillStart and DrillEnd are written only when
    ''' non-zero, just as they may be absent on input.
    ''' </summary>
    Sub Write(ByRef StreamWrite As System.IO.StreamWriter, ByVal Version As PadsVersion)
        Dim StackLine As PadsStackLine

        StreamWrite.Write(Name)
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Drill))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Num_StackLines()))
        If Not DrillStart = Nothing Then
            StreamWrite.Write(" ")
            StreamWrite.Write(Convert.ToString(DrillStart))
        End If
        If Not DrillEnd = 0 Then
            StreamWrite.Write(" ")
            StreamWrite.Write(Convert.ToString(DrillEnd))
        End If
        StreamWrite.WriteLine()

        If Not StackLines Is Nothing Then
            For Each StackLine In StackLines
                StackLine.Write(StreamWrite, True, Version)
            Next
        End If

    End Sub

    Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.new(Format, rUnits, sUnits, eUnits)
    End Sub

End Class
