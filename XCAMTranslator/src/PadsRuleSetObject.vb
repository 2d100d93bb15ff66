' Holds one named PADS rule set: a default flag plus lists of net class, net, group and connection
' entries, all read from and written back to a text stream. Read fills the object from a braced
' block via a PCBParser, building each list through its Add_ method, and Write emits the same
' block shape. The lists stay Nothing until their first entry is added, so the count methods and
' Write check for Nothing before using them.
Option Compare Text
Imports System.IO
Imports PrilaRo
Public Class PadsRuleSetObject
    Inherits PCBAtom
    Private prso_Name As String
    Public Property Name() As String
        Get
            Return prso_Name
        End Get
        Set(ByVal value As String)
            prso_Name = value
        End Set
    End Property
    Private prso_DefaultSet As Boolean
    Public Property DefaultSet() As Boolean
        Get
            Return prso_DefaultSet
        End Get
        Set(ByVal value As Boolean)
            prso_DefaultSet = value
        End Set
    End Property
    ''' <summary>
    ''' Each of the four lists starts as Nothing and is created on the first matching Add_ call;
    ''' entries keep input order and duplicates are allowed.
    ''' </summary>
    Private prso_NetClasses As List(Of String)
    Public Property NetClasses() As List(Of String)
        Get
            Return prso_NetClasses
        End Get
        Set(ByVal value As List(Of String))
            prso_NetClasses = value
        End Set
    End Property
    Private prso_Nets As List(Of String)
    Public Property Nets() As List(Of String)
        Get
            Return prso_Nets
        End Get
        Set(ByVal value As List(Of String))
            prso_Nets = value
        End Set
    End Property
    Private prso_Groups As List(Of String)
    Public Property Groups() As List(Of String)
        Get
            Return prso_Groups
        End Get
        Set(ByVal value As List(Of String))
            prso_Groups = value
        End Set
    End Property
    Private prso_Connections As List(Of String)
    Public Property Connections() As List(Of String)
        Get
            Return prso_Connections
        End Get
        Set(ByVal value As List(Of String))
            prso_Connections = value
        End Set
    End Property
    ''' <summary>
    ''' Returns 0 when no net class has been added and the list was never created, so callers need
    ''' not test for Nothing.
    ''' </summary>
    Public Function Num_NetClasses() As Integer
        Dim numNet As Integer = 0
        If (NetClasses IsNot Nothing) Then
            numNet = NetClasses.Count
        End If
        Return numNet
    End Function
    Public Function Num_Nets() As Integer
        Dim numNet As Integer = 0
        If (Nets IsNot Nothing) Then
            numNet = Nets.Count
        End If
        Return numNet
    End Function
    Public Function Num_Groups() As Integer
        Dim numG As Integer = 0
        If (Groups IsNot Nothing) Then
            numG = Groups.Count
        End If
        Return numG
    End Function
    Public Function Num_Connections() As Integer
        Dim numC As Integer = 0
        If (Connections IsNot Nothing) Then
            numC = Connections.Count
        End If
        Return numC
    End Function
    ''' <summary>
    ''' Creates the list lazily on first use; the other Add_ methods follow the same pattern for
    ''' their own lists.
    ''' </summary>
    Public Sub Add_NetClass(ByVal NetClass As String)
        If (NetClasses Is Nothing) Then
            NetClasses = New List(Of String)
        End If
        NetClasses.Add(NetClass)
    End Sub
    Public Sub Add_Net(ByVal Net As String)
        If (Nets Is Nothing) Then
            Nets = New List(Of String)
        End If
        Nets.Add(Net)
    End Sub
    Public Sub Add_Group(ByVal Group As String)
        If (Groups Is Nothing) Then
            Groups = New List(Of String)
        End If
        Groups.Add(Group)
    End Sub
    Public Sub Add_Connection(ByVal Connection As String)
        If (Connections Is Nothing) Then
            Connections = New List(Of String)
        End If
        Connections.Add(Connection)
    End Sub
    ''' <summary>
    ''' Expects MyLine to hold the rule-set name after leading white space, with the next line
    ''' opening a block with "{". Failures are signalled by exceptions, so the result is always
    ''' True.
    ''' </summary>
    Public Overloads Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim ValStr As String = ""
        Parser.Eat_White_Space(MyLine)
        Name = MyLine
        MyLine = Parser.ReadLine()
        ' A missing opening brace is rejected by the Throw in the Else branch below.
        If (MyLine.StartsWith("{")) Then
            MyLine = Parser.ReadLine()
            While (Not MyLine.StartsWith("}"))
                ' The DEFAULT line carries no value; its presence alone sets the flag.
                If (MyLine.StartsWith("DEFAULT :")) Then
                    DefaultSet = True
                Else
                    ' NET_CLASS must be tested before NET, because "NET_CLASS ..." also starts
                    ' with "NET" and would otherwise land in the net list.
                    If (MyLine.StartsWith("NET_CLASS")) Then
                        ' Parse_String runs twice on the same line, and only the value left in
                        ' ValStr by the second call is stored.
                        Parser.Parse_String(MyLine, ValStr, StringType.NoQuotes, OptionalType.NotOptionalProp)
                        Parser.Parse_String(MyLine, ValStr, StringType.NoQuotes, OptionalType.NotOptionalProp)
                        Add_NetClass(ValStr)
                    ElseIf (MyLine.StartsWith("NET")) Then
                        Parser.Parse_String(MyLine, ValStr, StringType.NoQuotes, OptionalType.NotOptionalProp)
                        Parser.Parse_String(MyLine, ValStr, StringType.NoQuotes, OptionalType.NotOptionalProp)
                        Add_Net(ValStr)
                    ElseIf (MyLine.StartsWith("GROUP")) Then
                        Parser.Parse_String(MyLine, ValStr, StringType.NoQuotes, OptionalType.NotOptionalProp)
                        Parser.Parse_String(MyLine, ValStr, StringType.NoQuotes, OptionalType.NotOptionalProp)
                        Add_Group(ValStr)
                    ElseIf (MyLine.StartsWith("CONNECTION")) Then
                        ' Unlike the other entries, a connection gets a single Parse_String call,
                        ' and whatever remains of MyLine is stored whole rather than ValStr.
                        Parser.Parse_String(MyLine, ValStr, StringType.NoQuotes, OptionalType.NotOptionalProp)
                        Add_Connection(MyLine)
                    Else
                        ' Any line in the block that matches no known keyword stops the read.
                        Throw (New Exception)
                    End If
                End If
                MyLine = Parser.ReadLine()
            End While
        Else
            Throw (New Exception)
        End If


        ' Steps past the closing "}" so the caller receives the line that follows the block in
        ' MyLine.
        MyLine = Parser.ReadLine()

        Return (True)
    End Function
    ''' <summary>
    ''' Emits the name, a braced block, the DEFAULT flag when set and then each list in turn. Lists
    ''' that were never created are skipped.
    ''' </summary>
    Public Overloads Sub Write(ByRef StreamWrite As StreamWriter)
        StreamWrite.WriteLine(Name)
        StreamWrite.WriteLine("{")
        If (DefaultSet) Then
            StreamWrite.WriteLine("DEFAULT :")
        End If
        If (NetClasses IsNot Nothing) Then
            For Each NetClass As String In NetClasses
                StreamWrite.Write("NET_CLASS ")
                StreamWrite.WriteLine(NetClass)
            Next
        End If
        If (Nets IsNot Nothing) Then
            For Each Net As String In Nets
                ' Written as the plural "NETS"; Read still accepts it because the line starts with
                ' "NET".
                StreamWrite.Write("NETS ")
                StreamWrite.WriteLine(Net)
            Next
        End If
        If (Groups IsNot Nothing) Then
            For Each Group As String In Groups
                StreamWrite.Write("GROUPS ")
                StreamWrite.WriteLine(Group)
            Next
        End If
        If (Connections IsNot Nothing) Then
            For Each Connection As String In Connections
                StreamWrite.Write("CONNECTIONS ")
                StreamWrite.WriteLine(Connection)
            Next
        End If
        StreamWrite.WriteLine("}")

    End Sub
    ''' <summary>
    ''' Only passes the format and the three unit settings to PCBAtom; every list stays Nothing
    ''' until its first Add_ call.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
