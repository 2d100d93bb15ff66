' Holds one colour entry of a layout script and the list that gathers such entries, reading an
' entry from a text line through the parser and writing it back in the same parenthesised form.
' Read takes tokens off the front of the ByRef line, so when it returns the line holds only what
' followed the entry. Write adds pieces to the stream and keeps the caller's running character
' count up to date. CheckCurrentChar gets that count before each piece, and Write resets the count
' to zero once it ends the line. The section's Write passes the same counters through every colour
' in list order.
Option Compare Text
Option Strict On
Option Explicit On

Public Class OrcadLayoutColor

    Private _ObjectType As String
    Public Property ObjectType() As String
        Get
            Return Me._ObjectType
        End Get
        Set(ByVal value As String)
            Me._ObjectType = value
        End Set
    End Property

    Private _Layer As Integer
    Public Property Layer() As Integer
        Get
            Return Me._Layer
        End Get
        Set(ByVal value As Integer)
            Me._Layer = value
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

    Private _Value As Integer
    Public Property Value() As Integer
        Get
            Return Me._Value
        End Get
        Set(ByVal value As Integer)
            Me._Value = value
        End Set
    End Property

    Private _Type As String
    Public Property Type() As String
        Get
            Return Me._Type
        End Get
        Set(ByVal value As String)
            Me._Type = value
        End Set
    End Property

    Public Sub GenerateDefaultInfo()

    End Sub

    Public Sub Import()

    End Sub

    ''' <summary>
    ''' Expects (Color, then a parenthesised object-type name, then any mix of (L n), (Group n) and
    ''' (Value n) until a closing parenthesis, then a second closing parenthesis for the entry
    ''' itself; any other shape is logged and raised as an exception. Example: the text Write
    ''' produces, (Color (Obj (L 1)(Group 2)(Value 3))), sets ObjectType to Obj, Layer to 1, Group
    ''' to 2 and Value to 3.
    ''' </summary>
    Public Sub Read(ByVal Parser As PCBMatrixParser, ByRef MyLine As String)
        If Parser.StartsWith(MyLine, "^\(Color") Then
            Parser.Eat_String(MyLine, "^\(Color")

            If Parser.StartsWith(MyLine, "^\(") Then
                Parser.Eat_String(MyLine, "^\(")

                If Not Parser.ReadString(MyLine, False, Me.ObjectType) Then
                    Trace.TraceError("Error. Could not find Object Type in (Color")
                    Throw New Exception()
                End If
            Else
                Trace.TraceError("Error. Could not find Object Type in (Color")
                Throw New Exception()
            End If

            ' Each pass takes one attribute off the front of the line in whatever order they
            ' appear; the first lone closing parenthesis ends the object-type group.
            Dim EndOfColor As Boolean = False
            Do Until EndOfColor
                ' The bare (L prefix is tested first, so any tag that starts with L is handled by
                ' this branch.
                If Parser.StartsWith(MyLine, "^\(L") Then
                    ReadIntegerAttribute(Parser, MyLine, "L", Me.Layer)
                ElseIf Parser.StartsWith(MyLine, "^\(Group") Then
                    ReadIntegerAttribute(Parser, MyLine, "Group", Me.Group)
                ElseIf Parser.StartsWith(MyLine, "^\(Value") Then
                    ReadIntegerAttribute(Parser, MyLine, "Value", Me.Value)
                    ' An optional parenthesised type name may follow the value and is accepted
                    ' only here, matching Write, which emits it straight after (Value n); it must
                    ' be closed by its own parenthesis or reading fails.
                    If Parser.StartsWith(MyLine, "^\(") Then
                        Parser.Eat_String(MyLine, "^\(")
                        Call Parser.ReadString(MyLine, False, Me.Type)
                        If Parser.StartsWith(MyLine, "^\)") Then
                            Parser.Eat_String(MyLine, "^\)")
                        Else
                            Trace.TraceError("Error. Could not find end ) for Type in (Color")
                            Throw New Exception()
                        End If
                    End If
                ElseIf Parser.StartsWith(MyLine, "^\)") Then
                    Parser.Eat_String(MyLine, "^\)")
                    EndOfColor = True
                Else
                    Trace.TraceError("Error. Could not parse line:" & MyLine)
                    Throw New Exception()
                End If
            Loop
            ' This parenthesis closes (Color itself; the one consumed by the loop closed the
            ' object-type group.
            If Parser.StartsWith(MyLine, "^\)") Then
                Parser.Eat_String(MyLine, "^\)")
            Else
                Trace.TraceError("Error. Could not locate end ) for (Color")
                Throw New Exception()
            End If

        Else
            Trace.TraceError("Error. Could not locate (Color start tag")
            Throw New Exception()
        End If
    End Sub

    ''' <summary>
    ''' Emits the entry in the shape Read accepts, with the same pattern for each piece:
    ''' CheckCurrentChar sees the count so far, then the piece's length is added and the piece is
    ''' written. For example, Layer 1 gives (L 1) and adds 5 to CurrentChar.
    ''' </summary>
    Public Sub Write(ByVal ScriptStream As System.IO.StreamWriter, ByRef CurrentUID As Integer, ByRef CurrentChar As Integer)
        Dim Tmp As String

        Tmp = "(Color "
        CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
        CurrentChar += Tmp.Length()
        ScriptStream.Write(Tmp)

        ' A missing object type or type name is left out rather than written as an empty group.
        If Me.ObjectType IsNot Nothing Then
            Tmp = "(" & Me.ObjectType & " "
            CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
            CurrentChar += Tmp.Length()
            ScriptStream.Write(Tmp)
        End If

        Tmp = "(L " & Me.Layer & ")"
        CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
        CurrentChar += Tmp.Length()
        ScriptStream.Write(Tmp)

        Tmp = "(Group " & Me.Group & ")"
        CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
        CurrentChar += Tmp.Length()
        ScriptStream.Write(Tmp)

        Tmp = "(Value " & Me.Value & ")"
        CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
        CurrentChar += Tmp.Length()
        ScriptStream.Write(Tmp)

        If Me.Type IsNot Nothing Then
            Tmp = "(" & Me.Type & ")"
            CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
            CurrentChar += Tmp.Length()
            ScriptStream.Write(Tmp)
        End If

        ' The two parentheses close the object-type group and the entry, and since the line ends
        ' here the count restarts at zero for the next entry.
        ScriptStream.WriteLine("))")
        CurrentChar = 0
    End Sub

    ''' <summary>
    ''' Copies all five properties field by field.
    ''' </summary>
    Public Sub New(ByVal Color As OrcadLayoutColor)
        'Copy constructor
        Me.ObjectType = Color.ObjectType
        Me.Layer = Color.Layer
        Me.Group = Color.Group
        Me.Value = Color.Value
        Me.Type = Color.Type

    End Sub

    Public Sub New()

    End Sub

End Class

Public Class OrcadLayoutColorSection

    Private _Colors As List(Of OrcadLayoutColor)
    Public Property Colors() As List(Of OrcadLayoutColor)
        Get
            Return Me._Colors
        End Get
        Set(ByVal value As List(Of OrcadLayoutColor))
            Me._Colors = value
        End Set
    End Property

    Private CurrentNetNumber As Integer
    ''' <summary>
    ''' Creates the list on first use, so Colors stays Nothing until something is added; entries are
    ''' appended with no duplicate check.
    ''' </summary>
    Public Sub Add(ByVal Color As OrcadLayoutColor)

        If Me.Colors Is Nothing Then
            Me.Colors = New List(Of OrcadLayoutColor)
        End If
        Me.Colors.Add(Color)

    End Sub

    Public Sub GenerateDefaultInfo()
        Me.CurrentNetNumber = 1
    End Sub

    Public Sub Import()


    End Sub

    ''' <summary>
    ''' Writes entries in list order and passes the same UID and character counters on to each, so
    ''' the line-length count carries across entries.
    ''' </summary>
    Public Sub Write(ByVal ScriptStream As System.IO.StreamWriter, ByRef CurrentUID As Integer, ByRef CurrentChar As Integer)
        If Me.Colors IsNot Nothing Then
            For Each Color As OrcadLayoutColor In Me.Colors
                Color.Write(ScriptStream, CurrentUID, CurrentChar)
            Next
        End If
    End Sub

End Class
