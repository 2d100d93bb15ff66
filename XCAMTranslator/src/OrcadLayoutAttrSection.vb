Option Compare Text
Option Strict On
Option Explicit On

''' <summary>
''' One attribute entry holding nine positional fields, read and written in fixed order.
''' </summary>
Public Class OrcadLayoutAttr

    Private _Attr1 As String
    Public Property Attr1() As String
        Get
            Return Me._Attr1
        End Get
        Set(ByVal value As String)
            Me._Attr1 = value
        End Set
    End Property

    Private _Attr2 As String
    Public Property Attr2() As String
        Get
            Return Me._Attr2
        End Get
        Set(ByVal value As String)
            Me._Attr2 = value
        End Set
    End Property

    Private _Attr3 As String
    Public Property Attr3() As String
        Get
            Return Me._Attr3
        End Get
        Set(ByVal value As String)
            Me._Attr3 = value
        End Set
    End Property

    Private _Attr4 As String
    Public Property Attr4() As String
        Get
            Return Me._Attr4
        End Get
        Set(ByVal value As String)
            Me._Attr4 = value
        End Set
    End Property

    Private _Attr5 As String
    Public Property Attr5() As String
        Get
            Return Me._Attr5
        End Get
        Set(ByVal value As String)
            Me._Attr5 = value
        End Set
    End Property

    Private _Attr6 As String
    Public Property Attr6() As String
        Get
            Return Me._Attr6
        End Get
        Set(ByVal value As String)
            Me._Attr6 = value
        End Set
    End Property

    Private _Attr7 As String
    Public Property Attr7() As String
        Get
            Return Me._Attr7
        End Get
        Set(ByVal value As String)
            Me._Attr7 = value
        End Set
    End Property

    Private _Attr8 As String
    Public Property Attr8() As String
        Get
            Return Me._Attr8
        End Get
        Set(ByVal value As String)
            Me._Attr8 = value
        End Set
    End Property

    Private _Attr9 As String
    Public Property Attr9() As String
        Get
            Return Me._Attr9
        End Get
        Set(ByVal value As String)
            Me._Attr9 = value
        End Set
    End Property

    Public Sub GenerateDefaultInfo()

    End Sub

    Public Sub Import()

    End Sub

    ''' <summary>
    ''' Expects "(Attr" followed by exactly nine strings and a closing ")". A missing field or paren
    ''' logs and throws.
    ''' </summary>
    Public Sub Read(ByVal Parser As PCBMatrixParser, ByRef MyLine As String)
        ' MyLine is ByRef and each Eat_String and ReadString call works on its front, so the nine
        ' fields must be taken in this order and any text after the closing ")" is left in MyLine
        ' for the caller.
        If Parser.StartsWith(MyLine, "^\(Attr") Then
            Parser.Eat_String(MyLine, "^\(Attr")
            ' Passing the Attr1 property ByRef makes VB copy its value in and assign the result
            ' back through the setter when the call returns, so if a later field fails, the fields
            ' read so far keep their new values.
            If Not Parser.ReadString(MyLine, False, Me.Attr1) Then
                Trace.TraceError("Error. Could not parse string in 'Attr'")
                ' The exception carries no message, so the trace line above is the only record
                ' that the read failed.
                Throw New Exception()
            End If

            ' Each remaining field repeats the same check, so the first field that fails to parse
            ' stops the read, and the trace message is the same whichever of the nine it was.
            If Not Parser.ReadString(MyLine, False, Me.Attr2) Then
                Trace.TraceError("Error. Could not parse string in 'Attr'")
                Throw New Exception()
            End If

            If Not Parser.ReadString(MyLine, False, Me.Attr3) Then
                Trace.TraceError("Error. Could not parse string in 'Attr'")
                Throw New Exception()
            End If

            If Not Parser.ReadString(MyLine, False, Me.Attr4) Then
                Trace.TraceError("Error. Could not parse string in 'Attr'")
                Throw New Exception()
            End If

            If Not Parser.ReadString(MyLine, False, Me.Attr5) Then
                Trace.TraceError("Error. Could not parse string in 'Attr'")
                Throw New Exception()
            End If

            ' Only the sixth field passes True, the same flag used for the quoted net name, and
            ' Write puts this field in quotes.
            If Not Parser.ReadString(MyLine, True, Me.Attr6) Then
                Trace.TraceError("Error. Could not parse string in 'Attr'")
                Throw New Exception()
            End If

            If Not Parser.ReadString(MyLine, False, Me.Attr7) Then
                Trace.TraceError("Error. Could not parse string in 'Attr'")
                Throw New Exception()
            End If

            If Not Parser.ReadString(MyLine, False, Me.Attr8) Then
                Trace.TraceError("Error. Could not parse string in 'Attr'")
                Throw New Exception()
            End If

            If Not Parser.ReadString(MyLine, False, Me.Attr9) Then
                Trace.TraceError("Error. Could not parse string in 'Attr'")
                Throw New Exception()
            End If

            ' Exactly nine fields are taken before this check, so an entry with a tenth field
            ' fails here because the next text is that field and not ")".
            If Parser.StartsWith(MyLine, "^\)") Then
                Parser.Eat_String(MyLine, "^\)")
            Else
                Trace.TraceError("Error. Could not parse end ) 'Attr'")
                Throw New Exception()
            End If

        Else
            Trace.TraceError("Error. Could not locate (Attr start tag")
            Throw New Exception()
        End If
    End Sub

    ''' <summary>
    ''' Attribute entries carry no Uid. Each field passes the same column check as the other
    ''' writers, and the count restarts at 0 after the closing ")".
    ''' </summary>
    Public Sub Write(ByVal ScriptStream As System.IO.StreamWriter, ByRef CurrentChar As Integer)

        Dim Tmp As String
        ' No trailing space here because every field except the sixth brings its own leading
        ' space.
        Tmp = "(Attr"
        ' Starting from column 0, "(Attr" is checked at column 0 and the count becomes 5; a
        ' following Attr1 of "A" is written as " A" and moves the count to 7.
        CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
        CurrentChar += Tmp.Length()
        ScriptStream.Write(Tmp)

        ' A field left as Nothing is omitted from the output. Read requires all nine fields, so
        ' every one must be set for the entry to read back.
        If Me.Attr1 IsNot Nothing Then
            Tmp = " " & Me.Attr1
            CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
            CurrentChar += Tmp.Length()
            ScriptStream.Write(Tmp)
        End If
        If Me.Attr2 IsNot Nothing Then
            Tmp = " " & Me.Attr2
            CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
            CurrentChar += Tmp.Length()
            ScriptStream.Write(Tmp)
        End If
        If Me.Attr3 IsNot Nothing Then
            Tmp = " " & Me.Attr3
            CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
            CurrentChar += Tmp.Length()
            ScriptStream.Write(Tmp)
        End If
        If Me.Attr4 IsNot Nothing Then
            Tmp = " " & Me.Attr4
            CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
            CurrentChar += Tmp.Length()
            ScriptStream.Write(Tmp)
        End If
        If Me.Attr5 IsNot Nothing Then
            Tmp = " " & Me.Attr5
            CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
            CurrentChar += Tmp.Length()
            ScriptStream.Write(Tmp)
        End If
        If Me.Attr6 IsNot Nothing Then
            ' This field is written between quotes and, unlike the others, without a leading
            ' space.
            Tmp = """" & Me.Attr6 & """"
            CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
            CurrentChar += Tmp.Length()
            ScriptStream.Write(Tmp)
        End If
        If Me.Attr7 IsNot Nothing Then
            Tmp = " " & Me.Attr7
            CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
            CurrentChar += Tmp.Length()
            ScriptStream.Write(Tmp)
        End If
        If Me.Attr8 IsNot Nothing Then
            Tmp = " " & Me.Attr8
            CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
            CurrentChar += Tmp.Length()
            ScriptStream.Write(Tmp)
        End If
        If Me.Attr9 IsNot Nothing Then
            Tmp = " " & Me.Attr9
            CheckCurrentChar(ScriptStream, Tmp, CurrentChar)
            CurrentChar += Tmp.Length()
            ScriptStream.Write(Tmp)
        End If
        ' The closing ")" skips CheckCurrentChar and is not counted, since the count is reset as
        ' soon as the line ends.
        ScriptStream.WriteLine(")")
        ' Resetting to 0 matches the new line just started, so the next entry's column checks
        ' begin from the left margin.
        CurrentChar = 0
    End Sub

    ''' <summary>
    ''' Reading from a Nothing Attr throws on the first property access. Assigning the string
    ''' references is enough for an independent copy, since .NET strings cannot be changed in place.
    ''' </summary>
    Public Sub New(ByVal Attr As OrcadLayoutAttr)
        'Copy constructor 
        Me.Attr1 = Attr.Attr1
        Me.Attr2 = Attr.Attr2
        Me.Attr3 = Attr.Attr3
        Me.Attr4 = Attr.Attr4
        Me.Attr5 = Attr.Attr5
        Me.Attr6 = Attr.Attr6
        Me.Attr7 = Attr.Attr7
        Me.Attr8 = Attr.Attr8
        Me.Attr9 = Attr.Attr9

    End Sub

    ''' <summary>
    ''' All nine fields start as Nothing, so writing a new entry without setting any produces the
    ''' line (Attr), which Read would reject at the first field.
    ''' </summary>
    Public Sub New()

    End Sub

End Class

''' <summary>
''' Attributes are kept and written in the order added. Attrs stays Nothing until the first Add, and
''' Write then emits nothing.
''' </summary>
Public Class OrcadLayoutAttrSection

    Private _Attrs As List(Of OrcadLayoutAttr)
    Public Property Attrs() As List(Of OrcadLayoutAttr)
        Get
            Return Me._Attrs
        End Get
        Set(ByVal value As List(Of OrcadLayoutAttr))
            Me._Attrs = value
        End Set
    End Property

    Private CurrentAttrNumber As Integer
    Public Sub Add(ByVal Attr As OrcadLayoutAttr)

        If Me.Attrs Is Nothing Then
            Me.Attrs = New List(Of OrcadLayoutAttr)
        End If
        ' The entry itself is stored, not a copy, and there is no duplicate check, so later
        ' changes to it show in the written output and adding one instance twice writes it twice.
        Me.Attrs.Add(Attr)


    End Sub

    Public Sub GenerateDefaultInfo()
        Me.CurrentAttrNumber = 1
    End Sub

    Public Sub Import()


    End Sub

    ''' <summary>
    ''' CurrentUID is left unchanged by attribute entries.
    ''' </summary>
    Public Sub Write(ByVal ScriptStream As System.IO.StreamWriter, ByRef CurrentUID As Integer, ByRef CurrentChar As Integer)
        If Me.Attrs IsNot Nothing Then
            For Each Attr As OrcadLayoutAttr In Me.Attrs
                ' Each entry ends with a line break and sets CurrentChar to 0, so after a
                ' non-empty list the caller's count is back at 0 for the next section.
                Attr.Write(ScriptStream, CurrentChar)
            Next
        End If
    End Sub

End Class
