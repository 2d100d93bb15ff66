' Models net entries of a layout script and the section that collects them, parsing each net from
' a text line through the parser and writing it back in parenthesised form. Read fills one net.
' Add files it into the section's list, either sorted by the net's own number or renumbered from a
' counter. Find looks a net up by name or by number. On output the section hands the same ByRef
' UID and character counters to every net in list order, so each net gets the next UID down and
' line length is tracked across nets.
Option Compare Text
Option Strict On
Option Explicit On

Public Class OrcadLayoutNet
    Private _NetNumber As Integer
    Public Property NetNumber() As Integer
        Get
            Return Me._NetNumber
        End Get
        Set(ByVal value As Integer)
            Me._NetNumber = value
        End Set
    End Property

    Private _N1 As String
    Public Property N1() As String
        Get
            Return Me._N1
        End Get
        Set(ByVal value As String)
            Me._N1 = value
        End Set
    End Property

    Private _W As Integer
    Public Property W() As Integer
        Get
            Return Me._W
        End Get
        Set(ByVal value As Integer)
            Me._W = value
        End Set
    End Property

    Private _Min As Integer
    Public Property Min() As Integer
        Get
            Return Me._Min
        End Get
        Set(ByVal value As Integer)
            Me._Min = value
        End Set
    End Property

    Private _Max As Integer
    Public Property Max() As Integer
        Get
            Return Me._Max
        End Get
        Set(ByVal value As Integer)
            Me._Max = value
        End Set
    End Property

    Private _BW As Integer
    Public Property BW() As Integer
        Get
            Return Me._BW
        End Get
        Set(ByVal value As Integer)
            Me._BW = value
        End Set
    End Property

    Private _BMin As Integer
    Public Property BMin() As Integer
        Get
            Return Me._BMin
        End Get
        Set(ByVal value As Integer)
            Me._BMin = value
        End Set
    End Property

    Private _BMax As Integer
    Public Property BMax() As Integer
        Get
            Return Me._BMax
        End Get
        Set(ByVal value As Integer)
            Me._BMax = value
        End Set
    End Property

    Private _Weight As Integer
    Public Property Weight() As Integer
        Get
            Return Me._Weight
        End Get
        Set(ByVal value As Integer)
            Me._Weight = value
        End Set
    End Property

    Private _Group As Integer
    Public Property Group() As Integer
        Get
            Return Me._Group
        End Get
        Set(ByVal value As Integer)
            Me._Group = value
        End Set
    End Property

    Private _Color As Integer
    Public Property Color() As Integer
        Get
            Return Me._Color
        End Get
        Set(ByVal value As Integer)
            Me._Color = value
        End Set
    End Property

    Public Sub GenerateDefaultInfo()


    End Sub

    Public Sub Import()


    End Sub

    ''' <summary>
    ''' Expects (Net followed by the net number, then attribute groups until a lone closing
    ''' parenthesis; unlike a colour entry, a single closing parenthesis ends a net. Any text no
    ''' branch recognises is logged and raised as an exception.
    ''' </summary>
    Public Sub Read(ByVal Parser As PCBMatrixParser, ByRef MyLine As String)

        If Parser.StartsWith(MyLine, "^\(Net") Then

            Parser.Eat_String(MyLine, "^\(Net")
            Parser.ReadInteger(MyLine, Me.NetNumber)

            Dim EndOfNet As Boolean = False
            Dim Tmp As Integer
            Do Until EndOfNet

                ' The (N test runs before every other tag, so any tag beginning with N is taken as
                ' the net name here.
                If Parser.StartsWith(MyLine, "^\(N") Then
                    ReadStringAttribute(Parser, MyLine, "N", True, Me.N1)

                ElseIf Parser.StartsWith(MyLine, "^\(Uid") Then
                    ' The stored Uid is read into a throwaway variable and dropped, because Write
                    ' issues a fresh Uid from the caller's counter instead.
                    Call ReadIntegerAttribute(Parser, MyLine, "Uid", Tmp)
                ElseIf Parser.StartsWith(MyLine, "^\(W\)") Then
                    Call ReadIntegerAttribute(Parser, MyLine, "W", Me.W)
                ElseIf Parser.StartsWith(MyLine, "^\(Min\)") Then
                    Call ReadIntegerAttribute(Parser, MyLine, "Min", Me.Min)
                ElseIf Parser.StartsWith(MyLine, "^\(Max\)") Then
                    Call ReadIntegerAttribute(Parser, MyLine, "Max", Me.Max)
                ElseIf Parser.StartsWith(MyLine, "^\(BW\)") Then
                    Call ReadIntegerAttribute(Parser, MyLine, "BW", Me.BW)
                ElseIf Parser.StartsWith(MyLine, "^\(BMin\)") Then
                    Call ReadIntegerAttribute(Parser, MyLine, "BMin", Me.BMin)
                ElseIf Parser.StartsWith(MyLine, "^\(BMax\)") Then
                    Call ReadIntegerAttribute(Parser, MyLine, "BMax", Me.BMax)
                ElseIf Parser.StartsWith(MyLine, "^\(Weight\)") Then
                    Call ReadIntegerAttribute(Parser, MyLine, "Weight", Me.Weight)
                ElseIf Parser.StartsWith(MyLine, "^\(Group\)") Then
                    Call ReadIntegerAttribute(Parser, MyLine, "Group", Me.Group)
                ElseIf Parser.StartsWith(MyLine, "^\(Color") Then
                    Call ReadIntegerAttribute(Parser, MyLine, "Color", Me.Color)
                ElseIf Parser.StartsWith(MyLine, "^\)") Then
                    ' Only this one closing parenthesis is consumed; whatever follows stays in
                    ' MyLine for the caller.
                    Parser.Eat_String(MyLine, "^\)")
                    EndOfNet = True
                Else
                    Trace.TraceError("Error. Could not parse line:" & MyLine)
                    Throw New Exception()
                End If
            Loop
        Else
            Trace.TraceError("Error. Could not locate (Net start tag")
            Throw New Exception()
        End If
    End Sub

    ''' <summary>
    ''' Writes the net in the shape Read parses, checking and adding each piece's length to
    ''' CurrentChar the same way the colour writer does; the net name is wrapped in double quotes.
    ''' </summary>
    Public Sub Write(ByVal ScriptStream As System.IO.StreamWriter, ByRef CurrentUID As Integer, ByRef CurrentChar As Integer)
        Dim Tmp As String

        Tmp = "(Net " & Me.NetNumber
        CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
        CurrentChar += Tmp.Length()
        ScriptStream.Write(Tmp)

        If Me.N1 IsNot Nothing Then
            Tmp = "(N """ & Me.N1 & """)"
            CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
            CurrentChar += Tmp.Length()
            ScriptStream.Write(Tmp)
        End If

        Tmp = "(Uid " & CurrentUID & ")"
        CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
        CurrentChar += Tmp.Length()
        ScriptStream.Write(Tmp)
        ' Each written net takes the current UID and lowers it by one, so UIDs fall through the
        ' output: starting from 500, three nets get 500, 499 and 498, and the caller is left
        ' holding 497.
        CurrentUID -= 1

        Tmp = "(W " & Me.W & ")"
        CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
        CurrentChar += Tmp.Length()
        ScriptStream.Write(Tmp)

        Tmp = "(Min " & Me.Min & ")"
        CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
        CurrentChar += Tmp.Length()
        ScriptStream.Write(Tmp)

        Tmp = "(Max " & Me.Max & ")"
        CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
        CurrentChar += Tmp.Length()
        ScriptStream.Write(Tmp)

        Tmp = "(BW " & Me.BW & ")"
        CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
        CurrentChar += Tmp.Length()
        ScriptStream.Write(Tmp)

        Tmp = "(BMin " & Me.BMin & ")"
        CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
        CurrentChar += Tmp.Length()
        ScriptStream.Write(Tmp)

        Tmp = "(BMax " & Me.BMax & ")"
        CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
        CurrentChar += Tmp.Length()
        ScriptStream.Write(Tmp)

        Tmp = "(Weight " & Me.Weight & ")"
        CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
        CurrentChar += Tmp.Length()
        ScriptStream.Write(Tmp)

        Tmp = "(Group " & Me.Group & ")"
        CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
        CurrentChar += Tmp.Length()
        ScriptStream.Write(Tmp)

        Tmp = "(Color " & Me.Color & ")"
        CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
        CurrentChar += Tmp.Length()
        ScriptStream.Write(Tmp)

        ' Each net ends its own line, so the character count restarts at zero for the next entry.
        ScriptStream.WriteLine(")")
        CurrentChar = 0

    End Sub

    ''' <summary>
    ''' Copies every stored attribute; no Uid is kept on a net, since Write takes it from the
    ''' counter.
    ''' </summary>
    Public Sub New(ByVal Net As OrcadLayoutNet)
        'Copy Constructor
        Me.NetNumber = Net.NetNumber
        Me.N1 = Net.N1
        Me.W = Net.W
        Me.Min = Net.Min
        Me.Max = Net.Max
        Me.BW = Net.BW
        Me.BMin = Net.BMin
        Me.BMax = Net.BMax
        Me.Weight = Net.Weight
        Me.Group = Net.Group
        Me.Color = Net.Color
    End Sub

    Public Sub New()

    End Sub

End Class

Public Class OrcadLayoutNetSection
    Private _Nets As List(Of OrcadLayoutNet)
    Public Property Nets() As List(Of OrcadLayoutNet)
        Get
            Return Me._Nets
        End Get
        Set(ByVal value As List(Of OrcadLayoutNet))
            Me._Nets = value
        End Set
    End Property

    ''' <summary>
    ''' Zero, the Integer default, until GenerateDefaultInfo sets it to 1. Add reads zero as keep
    ''' the incoming numbers and sort by them. Any other value means overwrite each net's number
    ''' from this counter.
    ''' </summary>
    Private CurrentNetNumber As Integer
    ''' <summary>
    ''' Returns the net that the list holds for this name. When Find already has a net with the same
    ''' N1, that earlier net is returned and the passed one is not added, so callers should keep the
    ''' return value rather than the object they passed in.
    ''' </summary>
    Public Function Add(ByVal Net As OrcadLayoutNet) As OrcadLayoutNet

        If Nets Is Nothing Then
            Nets = New List(Of OrcadLayoutNet)
        End If

        Dim CurrentNet As OrcadLayoutNet
        CurrentNet = Me.Find(Net.N1)
        If CurrentNet Is Nothing Then

            'Do not renumber pads if we are building from a pre-existing XCAM file.
            'Renumber pads if this is empty.

            If Me.CurrentNetNumber = 0 Then
                'Insert based on net number

                'Find which net number is larger than my net number.
                'loop from the end to find...
                Dim NetNumber As Integer = Net.NetNumber
                Dim LargerNetFound As Boolean = False
                Dim i As Integer = Nets.Count - 1

                ' Scans from the back for the last net with a smaller number so the new net lands
                ' right after it. Example: with numbers 1, 3, 5, a new 3 stops at index 0 and is
                ' inserted at index 1, ahead of the existing 3. A new 6 stops at index 2 and is
                ' appended. A new 0 finds none and goes to the front. An empty list leaves i at
                ' -1, so the loop never runs.
                Do Until LargerNetFound Or i = -1
                    If NetNumber > Nets(i).NetNumber Then
                        LargerNetFound = True
                    Else
                        i -= 1
                    End If
                Loop
                'Add pad based on net number value
                If LargerNetFound Then
                    ' i + 1 equal to Count means the smaller number was the last entry, so the net
                    ' is appended.
                    If i + 1 = Nets.Count Then
                        Nets.Add(Net)
                    Else
                        Nets.Insert(i + 1, Net)
                    End If
                Else
                    ' With no smaller number found, an empty list simply takes the net; otherwise
                    ' it goes before all others.
                    If Nets.Count = 0 Then
                        Nets.Add(Net)
                    Else
                        Nets.Insert(0, Net)
                    End If
                End If
            Else
                ' In renumbering mode the net is appended in arrival order and its own number is
                ' overwritten from the counter, so after GenerateDefaultInfo the first new net
                ' becomes 1, the next 2, and so on.
                Me.Nets.Add(Net)
                If Net IsNot Nothing Then
                    Net.NetNumber = Me.CurrentNetNumber
                    Me.CurrentNetNumber += 1
                End If
            End If
            Return Net
        Else
            'Net already added. Just return it.
            Return CurrentNet
        End If
    End Function

    ''' <summary>
    ''' Holds the name for NetNameMatch, because List.Find takes a one-argument predicate; Find sets
    ''' it just before each search.
    ''' </summary>
    Dim NetName As String = ""
    Private Function NetNameMatch(ByVal Net As OrcadLayoutNet) As Boolean
        NetNameMatch = False
        ' Under Option Compare Text this comparison ignores letter case, so gnd matches GND.
        If Net.N1 = NetName Then
            NetNameMatch = True
        End If
    End Function
    ''' <summary>
    ''' Returns the first net in list order whose name matches, or Nothing when there is no list or
    ''' no match.
    ''' </summary>
    Public Function Find(ByVal tNetName As String) As OrcadLayoutNet
        Find = Nothing
        If Me.Nets IsNot Nothing Then
            NetName = tNetName
            Find = Me.Nets.Find(AddressOf NetNameMatch)
        End If
    End Function

    ''' <summary>
    ''' The number is kept as text and turned back into an integer in NetNumberMatch for each net
    ''' compared.
    ''' </summary>
    Dim NetNumber As String = ""
    Private Function NetNumberMatch(ByVal Net As OrcadLayoutNet) As Boolean
        NetNumberMatch = False
        If Net.NetNumber = CInt(NetNumber) Then
            NetNumberMatch = True
        End If
    End Function
    ''' <summary>
    ''' Works like the name lookup; when numbers repeat, which sort mode allows, the earliest net in
    ''' list order is returned.
    ''' </summary>
    Public Function Find(ByVal tNetNumber As Integer) As OrcadLayoutNet
        Find = Nothing
        If Me.Nets IsNot Nothing Then
            NetNumber = CStr(tNetNumber)
            Find = Me.Nets.Find(AddressOf NetNumberMatch)
        End If
    End Function

    Public Sub GenerateDefaultInfo()
        ' Switches Add into renumbering mode starting at 1; it must run before the first Add for
        ' those nets to be renumbered.
        Me.CurrentNetNumber = 1
    End Sub

    Public Sub Import()


    End Sub

    ''' <summary>
    ''' List order is output order, which in sort mode means ascending net number.
    ''' </summary>
    Public Sub Write(ByVal ScriptStream As System.IO.StreamWriter, ByRef CurrentUID As Integer, ByRef CurrentChar As Integer)
        If Me.Nets IsNot Nothing Then
            For Each Net As OrcadLayoutNet In Me.Nets
                Net.Write(ScriptStream, CurrentUID, CurrentChar)
            Next
        End If
    End Sub

End Class
