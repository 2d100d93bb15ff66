' Reads and writes several brace-delimited blocks of a line-oriented PADS text layout: a
' visibility settings block, net classes collected under a section, and named groups of pin pairs
' collected under another section. Every Read takes the current line ByRef together with a
' PCBParser and dispatches on the keyword that each line starts with. It leaves MyLine on the
' first line it has not consumed, so a parent's loop can test that line without reading again.
' Section objects create their children with their own format and unit settings, and collect them
' through Add, which builds the list on first use. Each Write emits the same keywords from the
' stored values, and an unrecognised line inside a block raises an exception.
Option Compare Text
Option Explicit On
Option Infer Off

Imports System
Imports PrilaRo
Imports Microsoft.VisualBasic

''' <summary>
''' Holds the fourteen display flags, three colour numbers and an optional font from a VISIBILITY
''' DATA block. The flags are PadsOptionalBoolean values that are read and written through
''' PadsCAMDocument helpers, while the colours are plain integers.
''' </summary>
Public Class PadsVisibilityData : Inherits PCBAtom

    Private pvd_Pads As PadsOptionalBoolean
    Private pvd_Tracks As PadsOptionalBoolean
    Private pvd_Vias As PadsOptionalBoolean
    Private pvd_Copper As PadsOptionalBoolean
    Private pvd_Lines As PadsOptionalBoolean
    Private pvd_Text As PadsOptionalBoolean
    Private pvd_Errors As PadsOptionalBoolean
    Private pvd_Cluster As PadsOptionalBoolean
    Private pvd_TopComponent As PadsOptionalBoolean
    Private pvd_BottomComponent As PadsOptionalBoolean
    Private pvd_RefDes As PadsOptionalBoolean
    Private pvd_PartTypes As PadsOptionalBoolean
    Private pvd_Attributes As PadsOptionalBoolean
    Private pvd_Keepouts As PadsOptionalBoolean
    ''' <summary>
    ''' The colours stay 0 until Read meets the matching colour line. Write always emits all three,
    ''' so a block read without them is written back with 0.
    ''' </summary>
    Private pvd_SelectionColor As Integer
    Private pvd_HighlightColor As Integer
    Private pvd_FixedColor As Integer
    ''' <summary>
    ''' Stays Nothing unless a FONT_FACE line was read or a font was assigned, and Write skips the
    ''' font when it is Nothing.
    ''' </summary>
    Private pvd_Font As PadsFont

    Public Property Pads As PadsOptionalBoolean
        Get
            Return pvd_Pads
        End Get
        Set(ByVal value As PadsOptionalBoolean)
            pvd_Pads = value
        End Set
    End Property

    Public Property Tracks As PadsOptionalBoolean
        Get
            Return pvd_Tracks
        End Get
        Set(ByVal value As PadsOptionalBoolean)
            pvd_Tracks = value
        End Set
    End Property

    Public Property Vias As PadsOptionalBoolean
        Get
            Return pvd_Vias
        End Get
        Set(ByVal value As PadsOptionalBoolean)
            pvd_Vias = value
        End Set
    End Property

    Public Property Copper As PadsOptionalBoolean
        Get
            Return pvd_Copper
        End Get
        Set(ByVal value As PadsOptionalBoolean)
            pvd_Copper = value
        End Set
    End Property

    Public Property Lines As PadsOptionalBoolean
        Get
            Return pvd_Lines
        End Get
        Set(ByVal value As PadsOptionalBoolean)
            pvd_Lines = value
        End Set
    End Property

    Public Property Text As PadsOptionalBoolean
        Get
            Return pvd_Text
        End Get
        Set(ByVal value As PadsOptionalBoolean)
            pvd_Text = value
        End Set
    End Property

    Public Property Errors As PadsOptionalBoolean
        Get
            Return pvd_Errors
        End Get
        Set(ByVal value As PadsOptionalBoolean)
            pvd_Errors = value
        End Set
    End Property

    Public Property Cluster As PadsOptionalBoolean
        Get
            Return pvd_Cluster
        End Get
        Set(ByVal value As PadsOptionalBoolean)
            pvd_Cluster = value
        End Set
    End Property

    Public Property TopComponent As PadsOptionalBoolean
        Get
            Return pvd_TopComponent
        End Get
        Set(ByVal value As PadsOptionalBoolean)
            pvd_TopComponent = value
        End Set
    End Property

    Public Property BottomComponent As PadsOptionalBoolean
        Get
            Return pvd_BottomComponent
        End Get
        Set(ByVal value As PadsOptionalBoolean)
            pvd_BottomComponent = value
        End Set
    End Property

    Public Property RefDes As PadsOptionalBoolean
        Get
            Return pvd_RefDes
        End Get
        Set(ByVal value As PadsOptionalBoolean)
            pvd_RefDes = value
        End Set
    End Property

    Public Property PartTypes As PadsOptionalBoolean
        Get
            Return pvd_PartTypes
        End Get
        Set(ByVal value As PadsOptionalBoolean)
            pvd_PartTypes = value
        End Set
    End Property

    Public Property Attributes As PadsOptionalBoolean
        Get
            Return pvd_Attributes
        End Get
        Set(ByVal value As PadsOptionalBoolean)
            pvd_Attributes = value
        End Set
    End Property

    Public Property Keepouts As PadsOptionalBoolean
        Get
            Return pvd_Keepouts
        End Get
        Set(ByVal value As PadsOptionalBoolean)
            pvd_Keepouts = value
        End Set
    End Property

    Public Property SelectionColor As Integer
        Get
            Return pvd_SelectionColor
        End Get
        Set(ByVal value As Integer)
            pvd_SelectionColor = value
        End Set
    End Property

    Public Property HighlightColor As Integer
        Get
            Return pvd_HighlightColor
        End Get
        Set(ByVal value As Integer)
            pvd_HighlightColor = value
        End Set
    End Property

    Public Property FixedColor As Integer
        Get
            Return pvd_FixedColor
        End Get
        Set(ByVal value As Integer)
            pvd_FixedColor = value
        End Set
    End Property

    Public Property Font As PadsFont
        Get
            Return pvd_Font
        End Get
        Set(ByVal value As PadsFont)
            pvd_Font = value
        End Set
    End Property


    ''' <summary>
    ''' Called with MyLine on the block header. The first ReadLine discards that header, so the next
    ''' line must be the opening brace or an exception is thrown. Keywords may appear in any order,
    ''' and a repeated keyword overwrites the earlier value. On return MyLine holds the line after
    ''' the closing brace, and the result is always True, so failures surface only as exceptions.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

        ' Scratch target that receives the leading keyword of a colour line, so that the following
        ' Parse_Integer sees only the number.
        Dim S As String = ""

        MyLine = Parser.ReadLine
        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine
            While Not MyLine.StartsWith("}")
                ' Each test is a prefix match tried in order. A new keyword that begins with one
                ' already tested here, such as anything starting with "TEXT", must be placed
                ' before it, or its branch will never be reached.
                If MyLine.StartsWith("PADS") Then
                    ' Properties are passed both here and to Parse_Integer. When a property is
                    ' passed to a ByRef parameter, Visual Basic writes the returned value back
                    ' through its setter after the call.
                    PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, Pads)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("TRACKS") Then
                    PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, Tracks)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("VIAS") Then
                    PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, Vias)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("COPPER") Then
                    PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, Copper)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("LINES") Then
                    PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, Lines)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("TEXT") Then
                    PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, Text)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("ERRORS") Then
                    PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, Errors)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("CLUSTER") Then
                    PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, Cluster)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("TOP_COMPONENT") Then
                    PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, TopComponent)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("BOTTOM_COMPONENT") Then
                    PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, BottomComponent)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("REFDES") Then
                    PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, RefDes)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("PARTTYPES") Then
                    PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, PartTypes)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("ATTRIBUTES") Then
                    PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, Attributes)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("KEEPOUTS") Then
                    PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, Keepouts)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("SELECTION_COLOR") Then
                    ' For example, with "SELECTION_COLOR 12" the keyword goes into S and 12 is
                    ' stored in SelectionColor.
                    Parser.Parse_String(MyLine, S, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, SelectionColor, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("HIGHLIGHT_COLOR") Then
                    Parser.Parse_String(MyLine, S, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, HighlightColor, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("FIXED_COLOR") Then
                    Parser.Parse_String(MyLine, S, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, FixedColor, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("FONT_FACE") Then
                    ' The font gets the same format and unit settings as this block, and a second
                    ' FONT_FACE line replaces the earlier font. This branch does not read the next
                    ' line itself, so the loop relies on Font.Read leaving MyLine past the font
                    ' lines; otherwise the same line would be tested again.
                    Font = New PadsFont(Format, ReadUnits, StoreUnits, ExtractUnits)
                    Font.Read(MyLine, Parser)
                Else
                    ' Any line with no known keyword, a blank line included, aborts the whole
                    ' read.
                    Throw New Exception
                End If
            End While
        Else
            Throw New Exception
        End If
        ' Steps past the closing brace so that the caller starts at the next line.
        MyLine = Parser.ReadLine
        Return True
    End Function

    ''' <summary>
    ''' Unlike the other writers in this file, this one writes its own header line and braces. The
    ''' flags come out in a fixed order, although Read accepts them in any order.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)

        StreamWrite.WriteLine("VISIBILITY DATA")
        StreamWrite.WriteLine("{")
        PadsCAMDocument.Write_OptionalBoolean(StreamWrite, "PADS", Pads)
        PadsCAMDocument.Write_OptionalBoolean(StreamWrite, "TRACKS", Tracks)
        PadsCAMDocument.Write_OptionalBoolean(StreamWrite, "VIAS", Vias)
        PadsCAMDocument.Write_OptionalBoolean(StreamWrite, "COPPER", Copper)
        PadsCAMDocument.Write_OptionalBoolean(StreamWrite, "LINES", Lines)
        PadsCAMDocument.Write_OptionalBoolean(StreamWrite, "TEXT", Text)
        PadsCAMDocument.Write_OptionalBoolean(StreamWrite, "ERRORS", Errors)
        PadsCAMDocument.Write_OptionalBoolean(StreamWrite, "CLUSTER", Cluster)
        PadsCAMDocument.Write_OptionalBoolean(StreamWrite, "TOP_COMPONENT", TopComponent)
        PadsCAMDocument.Write_OptionalBoolean(StreamWrite, "BOTTOM_COMPONENT", BottomComponent)
        PadsCAMDocument.Write_OptionalBoolean(StreamWrite, "REFDES", RefDes)
        PadsCAMDocument.Write_OptionalBoolean(StreamWrite, "PARTTYPES", PartTypes)
        PadsCAMDocument.Write_OptionalBoolean(StreamWrite, "ATTRIBUTES", Attributes)
        PadsCAMDocument.Write_OptionalBoolean(StreamWrite, "KEEPOUTS", Keepouts)
        ' Each colour is written as the keyword, one space and the number, which are the two
        ' tokens that Read parses back.
        StreamWrite.Write("SELECTION_COLOR ")
        StreamWrite.WriteLine(Convert.ToString(SelectionColor))
        StreamWrite.Write("HIGHLIGHT_COLOR ")
        StreamWrite.WriteLine(Convert.ToString(HighlightColor))
        StreamWrite.Write("FIXED_COLOR ")
        StreamWrite.WriteLine(Convert.ToString(FixedColor))
        If Font IsNot Nothing Then
            Font.Write(StreamWrite)
        End If
        StreamWrite.WriteLine("}")

    End Sub

    ''' <summary>
    ''' Passes the format and the three unit settings to PCBAtom. Children created in Read receive
    ''' this object's Format, ReadUnits, StoreUnits and ExtractUnits in the same order.
    ''' </summary>
    Public Sub New(
    ByVal Format As PCBFormat,
    ByVal rUnits As Units,
    ByVal sUnits As Units,
    ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class

''' <summary>
''' A named net class together with the net names listed under it.
''' </summary>
Public Class PadsNetClass : Inherits PCBAtom

    Private prs_Name As String
    ''' <summary>
    ''' Stays Nothing until the first Add. Write uses Nothing versus a list to decide whether to
    ''' emit braces, so an empty list still produces an empty brace pair.
    ''' </summary>
    Private prs_Nets As List(Of String)

    Public Property Name As String
        Get
            Return prs_Name
        End Get
        Set(ByVal value As String)
            prs_Name = value
        End Set
    End Property

    Public Property Nets As List(Of String)
        Get
            Return prs_Nets
        End Get
        Set(ByVal value As List(Of String))
            prs_Nets = value
        End Set
    End Property

    ''' <summary>
    ''' Returns 0 when no list has been created yet.
    ''' </summary>
    Public Function Num_Nets() As Integer
        Num_Nets = 0
        If Not Nets Is Nothing Then
            Num_Nets = Nets.Count
        End If
    End Function

    Public Sub Add(ByVal Net As String)
        If Nets Is Nothing Then
            Nets = New List(Of String)
        End If
        Nets.Add(Net)
    End Sub

    ''' <summary>
    ''' Called with MyLine on the NET_CLASS line: the first parse takes the keyword into S and the
    ''' second takes the class name. The brace block of NET lines is optional. If the next line is
    ''' "}" or another NET_CLASS line, the class has no nets and MyLine is left on that line for the
    ''' section loop. Otherwise MyLine ends on the line after the closing brace.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim S As String = ""
        Parser.Parse_String(MyLine, S, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, Name, StringType.NoQuotes, OptionalType.NotOptionalProp)
        MyLine = Parser.ReadLine
        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine
            While Not MyLine.StartsWith("}")
                If MyLine.StartsWith("NET") Then
                    ' S is reused here: it first receives the NET keyword and then the net name
                    ' that gets added. For example, "NET GND" adds "GND".
                    Parser.Parse_String(MyLine, S, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, S, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Add(S)
                Else
                    Throw New Exception
                End If
                ' Unlike the section readers, this loop advances MyLine itself, because each NET
                ' entry is a single line.
                MyLine = Parser.ReadLine
            End While
            MyLine = Parser.ReadLine
        ElseIf Not MyLine.StartsWith("}") And Not MyLine.StartsWith("NET_CLASS") Then
            Throw New Exception
        End If
        Return True
    End Function

    ''' <summary>
    ''' Emits braces only when a list exists. A class read without a block is therefore written back
    ''' without one, which matches the brace-less form that Read accepts.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        Dim Net As String
        StreamWrite.Write("NET_CLASS ")
        StreamWrite.WriteLine(Name)
        If Not Nets Is Nothing Then
            StreamWrite.WriteLine("{")
            For Each Net In Nets
                StreamWrite.Write("NET ")
                StreamWrite.WriteLine(Net)
            Next
            StreamWrite.WriteLine("}")
        End If
    End Sub

    Public Sub New(
    ByVal Format As PCBFormat,
    ByVal rUnits As Units,
    ByVal sUnits As Units,
    ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class

''' <summary>
''' Holds the net classes of one section. Read steps past the section's header line, but Write does
''' not produce that header.
''' </summary>
Public Class PadsNetClassSection : Inherits PCBAtom

    Private prs_NetClasses As List(Of PadsNetClass)

    Public Property NetClasses As List(Of PadsNetClass)
        Get
            Return prs_NetClasses
        End Get
        Set(ByVal value As List(Of PadsNetClass))
            prs_NetClasses = value
        End Set
    End Property

    Public Function Num_NetClasses() As Integer
        Num_NetClasses = 0
        If Not NetClasses Is Nothing Then
            Num_NetClasses = NetClasses.Count
        End If
    End Function

    Public Sub Add(ByVal NetClass As PadsNetClass)
        If NetClasses Is Nothing Then
            NetClasses = New List(Of PadsNetClass)
        End If
        NetClasses.Add(NetClass)
    End Sub

    ''' <summary>
    ''' MyLine enters on the section header, which the first ReadLine discards. Each NET_CLASS child
    ''' reads its own lines and leaves MyLine on the next one, so this loop never calls ReadLine
    ''' between children. If the header is followed directly by a GROUP line, the section is empty
    ''' and MyLine stays on that line for the caller.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        MyLine = Parser.ReadLine
        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine
            While Not MyLine.StartsWith("}")
                If MyLine.StartsWith("NET_CLASS") Then
                    Dim NetClass As New PadsNetClass(Format, ReadUnits, StoreUnits, ExtractUnits)
                    NetClass.Read(MyLine, Parser)
                    Add(NetClass)
                Else
                    Throw New Exception
                End If
            End While
            MyLine = Parser.ReadLine
        ElseIf Not MyLine.StartsWith("GROUP") Then
            Throw New Exception
        End If
        Return True
    End Function

    ''' <summary>
    ''' Writes only the braces and the classes, and writes nothing when no class was ever added.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        Dim NetClass As PadsNetClass
        If Not NetClasses Is Nothing Then
            StreamWrite.WriteLine("{")
            For Each NetClass In NetClasses
                NetClass.Write(StreamWrite)
            Next
            StreamWrite.WriteLine("}")
        End If
    End Sub

    Public Sub New(
    ByVal Format As PCBFormat,
    ByVal rUnits As Units,
    ByVal sUnits As Units,
    ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class

''' <summary>
''' One pin pair taken from a CONNECTION line inside a group.
''' </summary>
Public Class PadsGroupConnection : Inherits PCBAtom

    Private pgc_RefPin1 As String
    Private pgc_RefPin2 As String

    Public Property RefPin1 As String
        Get
            Return pgc_RefPin1
        End Get
        Set(ByVal value As String)
            pgc_RefPin1 = value
        End Set
    End Property

    Public Property RefPin2 As String
        Get
            Return pgc_RefPin2
        End Get
        Set(ByVal value As String)
            pgc_RefPin2 = value
        End Set
    End Property

    ''' <summary>
    ''' For "CONNECTION A B", the keyword goes into S, RefPin1 gets A and RefPin2 gets B. The line
    ''' is then advanced so that the group loop sees the next entry. The keyword itself is not
    ''' checked here.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim S As String = ""
        Parser.Parse_String(MyLine, S, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, RefPin1, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, RefPin2, StringType.NoQuotes, OptionalType.NotOptionalProp)
        MyLine = Parser.ReadLine
        Return True
    End Function

    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        StreamWrite.Write("CONNECTION ")
        StreamWrite.Write(RefPin1)
        StreamWrite.Write(" ")
        StreamWrite.WriteLine(RefPin2)
    End Sub

    Public Sub New(
    ByVal Format As PCBFormat,
    ByVal rUnits As Units,
    ByVal sUnits As Units,
    ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class

''' <summary>
''' A named group together with its connections.
''' </summary>
Public Class PadsGroup : Inherits PCBAtom

    Private pg_Name As String
    Private pg_GroupConnections As List(Of PadsGroupConnection)

    Public Property Name As String
        Get
            Return pg_Name
        End Get
        Set(ByVal value As String)
            pg_Name = value
        End Set
    End Property

    Public Property GroupConnections As List(Of PadsGroupConnection)
        Get
            Return pg_GroupConnections
        End Get
        Set(ByVal value As List(Of PadsGroupConnection))
            pg_GroupConnections = value
        End Set
    End Property

    Public Function Num_GroupConnections() As Integer
        Num_GroupConnections = 0
        If Not GroupConnections Is Nothing Then
            Num_GroupConnections = GroupConnections.Count
        End If
    End Function

    Public Sub Add(ByVal GroupConnection As PadsGroupConnection)
        If GroupConnections Is Nothing Then
            GroupConnections = New List(Of PadsGroupConnection)
        End If
        GroupConnections.Add(GroupConnection)
    End Sub

    ''' <summary>
    ''' Takes the keyword and the name from the GROUP line, then reads an optional brace block of
    ''' CONNECTION lines. A group without a block is accepted only when the next line is "}", which
    ''' stays in MyLine for the section loop. Each connection advances MyLine itself, so this loop
    ''' has no ReadLine of its own.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim S As String = ""
        Dim GroupConnection As PadsGroupConnection
        Parser.Parse_String(MyLine, S, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, Name, StringType.NoQuotes, OptionalType.NotOptionalProp)
        MyLine = Parser.ReadLine
        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine
            While Not MyLine.StartsWith("}")
                If MyLine.StartsWith("CONNECTION") Then
                    GroupConnection = New PadsGroupConnection(Format, ReadUnits, StoreUnits, ExtractUnits)
                    GroupConnection.Read(MyLine, Parser)
                    Add(GroupConnection)
                Else
                    Throw New Exception
                End If
            End While
            MyLine = Parser.ReadLine
        ElseIf Not MyLine.StartsWith("}") Then
            Throw New Exception
        End If
        Return True
    End Function

    ''' <summary>
    ''' Always writes a brace pair, even when there are no connections, and Read accepts that as an
    ''' empty block.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        Dim GroupConnection As PadsGroupConnection
        StreamWrite.Write("GROUP ")
        StreamWrite.WriteLine(Name)
        StreamWrite.WriteLine("{")
        If Not GroupConnections Is Nothing Then
            For Each GroupConnection In GroupConnections
                GroupConnection.Write(StreamWrite)
            Next GroupConnection
        End If
        StreamWrite.WriteLine("}")
    End Sub

    Public Sub New(
    ByVal Format As PCBFormat,
    ByVal rUnits As Units,
    ByVal sUnits As Units,
    ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class

''' <summary>
''' Collects the groups of one section.
''' </summary>
Public Class PadsGroupSection : Inherits PCBAtom

    Private pgs_Groups As List(Of PadsGroup)

    Public Property Groups As List(Of PadsGroup)
        Get
            Return pgs_Groups
        End Get
        Set(ByVal value As List(Of PadsGroup))
            pgs_Groups = value
        End Set
    End Property

    Public Function Num_Groups() As Integer
        Num_Groups = 0
        If Not Groups Is Nothing Then
            Num_Groups = Groups.Count
        End If
    End Function

    Public Sub Add(ByVal Group As PadsGroup)
        If Groups Is Nothing Then
            Groups = New List(Of PadsGroup)
        End If
        Groups.Add(Group)
    End Sub

    ''' <summary>
    ''' Discards the section header through the first ReadLine. If the next line is "DESIGN RULES",
    ''' the section is empty and that line is left in MyLine for the caller. Any other line that is
    ''' not "{" throws, and inside the braces only GROUP lines are accepted.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        MyLine = Parser.ReadLine
        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine
            While Not MyLine.StartsWith("}")
                If MyLine.StartsWith("GROUP") Then
                    Dim Group As New PadsGroup(Format, ReadUnits, StoreUnits, ExtractUnits)
                    Group.Read(MyLine, Parser)
                    Add(Group)
                Else
                    Throw New Exception
                End If
            End While
            MyLine = Parser.ReadLine
        ElseIf Not MyLine.StartsWith("DESIGN RULES") Then
            Throw New Exception
        End If
        Return True
    End Function

    ''' <summary>
    ''' Writes each group block in list order with nothing around them, and writes nothing when no
    ''' group was ever added.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        Dim Group As PadsGroup
        If Not Groups Is Nothing Then
            For Each Group In Groups
                Group.Write(StreamWrite)
            Next
        End If
    End Sub

    Public Sub New(
    ByVal Format As PCBFormat,
    ByVal rUnits As Units,
    ByVal sUnits As Units,
    ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class
