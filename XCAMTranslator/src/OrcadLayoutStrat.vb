' Models a routing strategy block of an OrCAD Layout script as an OrcadLayoutStrat, which holds
' header strings, an ordered list of OrcadLayoutPass entries, an ordered list of
' OrcadLayoutStratLayer entries and four Box integers. Reading works from the top down:
' OrcadLayoutStrat.Read matches each parenthesised keyword at the front of the shared ByRef MyLine
' text. It hands '(Pass' and '(L' blocks to the child Read methods, which consume text up to their
' own closing paren before the parent carries on. Writing follows the same order; each Write keeps
' a running column count in the ByRef CurrentChar, passes it to CheckCurrentChar before each piece
' and resets it to 0 after every line break. Children enter the lists through the two Add
' overloads, whose ordering and numbering depend on the import counters, and Option Compare Text
' makes this file's string comparisons case-insensitive.
Option Compare Text
Imports System.IO
Imports XCAMTranslator
Imports XCAMDLL
Imports XCAMTranslator.OrCADFunctions

''' <summary>
''' One routing pass: its number, on/off flags stored as OrcadLayoutBoolean, a pass type and four
''' integer settings. Read and Write convert between these fields and a single '(Pass n ...)' line.
''' </summary>
Public Class OrcadLayoutPass
    Private _PassNumber As Integer
    Private _Enabled As OrcadLayoutBoolean
    Private _Done As OrcadLayoutBoolean
    Private _PassType As OrcadLayoutPassType
    Private _Nearest As OrcadLayoutBoolean
    Private _oPartial As OrcadLayoutBoolean
    Private _Fast As OrcadLayoutBoolean
    Private _Via As Integer
    Private _Retry As Integer
    Private _Limit As Integer
    Private _Attempts As Integer
    'Property
    Public Property PassNumber() As Integer
        Get
            PassNumber = _PassNumber
        End Get
        Set(ByVal Value As Integer)
            _PassNumber = Value
        End Set
    End Property
    'Property
    Public Property Enabled() As OrcadLayoutBoolean
        Get
            Enabled = _Enabled
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _Enabled = Value
        End Set
    End Property
    'Property
    Public Property Done() As OrcadLayoutBoolean
        Get
            Done = _Done
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _Done = Value
        End Set
    End Property
    'Property
    Public Property PassType() As OrcadLayoutPassType
        Get
            PassType = _PassType
        End Get
        Set(ByVal Value As OrcadLayoutPassType)
            _PassType = Value
        End Set
    End Property
    'Property
    Public Property Nearest() As OrcadLayoutBoolean
        Get
            Nearest = _Nearest
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _Nearest = Value
        End Set
    End Property
    'Property
    Public Property oPartial() As OrcadLayoutBoolean
        Get
            oPartial = _oPartial
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _oPartial = Value
        End Set
    End Property
    'Property
    Public Property Fast() As OrcadLayoutBoolean
        Get
            Fast = _Fast
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _Fast = Value
        End Set
    End Property
    'Property
    Public Property Via() As Integer
        Get
            Via = _Via
        End Get
        Set(ByVal Value As Integer)
            _Via = Value
        End Set
    End Property
    'Property
    Public Property Retry() As Integer
        Get
            Retry = _Retry
        End Get
        Set(ByVal Value As Integer)
            _Retry = Value
        End Set
    End Property
    'Property
    Public Property Limit() As Integer
        Get
            Limit = _Limit
        End Get
        Set(ByVal Value As Integer)
            _Limit = Value
        End Set
    End Property
    'Property
    Public Property Attempts() As Integer
        Get
            Attempts = _Attempts
        End Get
        Set(ByVal Value As Integer)
            _Attempts = Value
        End Set
    End Property
    'Method
    Public Sub GenerateDefaultInfo()
        ' Defaults leave PassNumber untouched, so callers set it first, as
        ' OrcadLayoutStrat.GenerateDefaultInfo does. Partial is the only flag switched on, and all
        ' four integer settings start at 50.
        Enabled = OrcadLayoutBoolean._Off
        Done = OrcadLayoutBoolean._Off
        PassType = OrcadLayoutPassType.Maze
        Nearest = OrcadLayoutBoolean._Off
        oPartial = OrcadLayoutBoolean._On
        Fast = OrcadLayoutBoolean._Off
        Via = 50
        Retry = 50
        Limit = 50
        Attempts = 50
    End Sub
    'Method
    Public Sub Import()

    End Sub
    'Method
    Public Sub Read(ByVal Parser As PCBMatrixParser, ByRef MyLine As String)
        ' The text must begin with '(Pass'; otherwise an error is traced and a bare exception is
        ' thrown. The patterns are anchored with ^ and escape the parens, so each test matches
        ' only at the current front of MyLine, which each Eat/Read call shortens.
        If (Parser.StartsWith(MyLine, "^\(Pass")) Then
            Parser.Eat_String(MyLine, "^\(Pass")
            ' The pass number follows the tag directly, before any attribute. Because PassNumber
            ' is a property passed ByRef, VB reads into a temporary and copies the value back into
            ' the property after the call.
            Parser.ReadInteger(MyLine, PassNumber)
            Dim DoneReadingPass As Boolean = False
            ' Attributes may come in any order and may repeat, with the last one winning. The loop
            ' ends only when a bare ')' is consumed, and any unrecognised token throws, so a new
            ' keyword in the input needs its own branch here.
            Do Until (DoneReadingPass)
                If (Parser.StartsWith(MyLine, "^\(Enabled")) Then
                    Call ReadBooleanAttribute(Parser, MyLine, "Enabled", Enabled)
                ElseIf (Parser.StartsWith(MyLine, "^\(Done")) Then
                    Call ReadBooleanAttribute(Parser, MyLine, "Done", Done)
                ElseIf (Parser.StartsWith(MyLine, "^\(Maze\)")) Then
                    Parser.Eat_String(MyLine, "^\(Maze\)")
                    PassType = OrcadLayoutPassType.Maze
                ElseIf (Parser.StartsWith(MyLine, "^\(Heur\)")) Then
                    Parser.Eat_String(MyLine, "^\(Heur\)")
                    PassType = OrcadLayoutPassType.Heur
                ElseIf (Parser.StartsWith(MyLine, "^\(Nearest")) Then
                    Call ReadBooleanAttribute(Parser, MyLine, "Nearest", Nearest)
                ElseIf (Parser.StartsWith(MyLine, "^\(Partial")) Then
                    Call ReadBooleanAttribute(Parser, MyLine, "Partial", oPartial)
                ElseIf (Parser.StartsWith(MyLine, "^\(Fast")) Then
                    Call ReadBooleanAttribute(Parser, MyLine, "Fast", Fast)
                ElseIf (Parser.StartsWith(MyLine, "^\(Via")) Then
                    Call ReadIntegerAttribute(Parser, MyLine, "Via", Via)
                ElseIf (Parser.StartsWith(MyLine, "^\(Retry")) Then
                    Call ReadIntegerAttribute(Parser, MyLine, "Retry", Retry)
                ElseIf (Parser.StartsWith(MyLine, "^\(Limit")) Then
                    Call ReadIntegerAttribute(Parser, MyLine, "Limit", Limit)
                ElseIf (Parser.StartsWith(MyLine, "^\(Attempts")) Then
                    Call ReadIntegerAttribute(Parser, MyLine, "Attempts", Attempts)
                ElseIf (Parser.StartsWith(MyLine, "^\)")) Then
                    ' The closing paren is consumed here so the caller's MyLine starts just after
                    ' this pass block.
                    Parser.Eat_String(MyLine, "^\)")
                    DoneReadingPass = True
                Else
                    Trace.TraceError("Error. Could not parse line:" & MyLine)
                    Throw New System.Exception
                End If
            Loop
        Else
            Trace.TraceError("Error. Could not locate Orcad Min File (MIN start tag")
            Throw New System.Exception
        End If
    End Sub
    'Method
    Public Sub Write(ByVal ScriptStream As StreamWriter, ByRef CurrentChar As Integer)
        Dim MyLine As String

        'Write out Pass
        MyLine = "(Pass " & PassNumber
        ' The header is written without its closing paren, which comes last through WriteLine, so
        ' every attribute nests inside '(Pass n'. CurrentChar is advanced by the exact text length
        ' so it tracks the column of the current output line.
        Call CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
        CurrentChar = CurrentChar + MyLine.Length
        ScriptStream.Write(MyLine)

        'Write non-zero parameters
        Call WriteBooleanAttribute(ScriptStream, Enabled, "Enabled", CurrentChar)
        Call WriteBooleanAttribute(ScriptStream, Done, "Done", CurrentChar)
        ' A None type writes nothing. Maze or Heur each writes a fixed token six characters long
        ' ('(Maze)' or '(Heur)'), which is why CurrentChar grows by exactly 6.
        If (PassType <> OrcadLayoutPassType.None) Then
            Select Case (PassType)
                Case OrcadLayoutPassType.Maze
                    ScriptStream.Write("(Maze)")
                    CurrentChar = CurrentChar + 6
                Case OrcadLayoutPassType.Heur
                    ScriptStream.Write("(Heur)")
                    CurrentChar = CurrentChar + 6
            End Select
        End If
        Call WriteBooleanAttribute(ScriptStream, Nearest, "Nearest", CurrentChar)
        Call WriteBooleanAttribute(ScriptStream, oPartial, "Partial", CurrentChar)
        Call WriteBooleanAttribute(ScriptStream, Fast, "Fast", CurrentChar)
        ' Integer settings are written only when non-zero, so a zero is omitted and reading the
        ' output back leaves that field at whatever the reading object already held. For example,
        ' Via = 50 gives '(Via 50)', which adds 8 to CurrentChar.
        If (Via <> 0) Then
            MyLine = "(Via " & Via & ")"
            Call CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
            CurrentChar = CurrentChar + MyLine.Length
            ScriptStream.Write(MyLine)
        End If
        If (Retry <> 0) Then
            MyLine = "(Retry " & Retry & ")"
            Call CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
            CurrentChar = CurrentChar + MyLine.Length
            ScriptStream.Write(MyLine)
        End If
        If (Limit <> 0) Then
            MyLine = "(Limit " & Limit & ")"
            Call CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
            CurrentChar = CurrentChar + MyLine.Length
            ScriptStream.Write(MyLine)
        End If
        If (Attempts <> 0) Then
            MyLine = "(Attempts " & Attempts & ")"
            Call CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
            CurrentChar = CurrentChar + MyLine.Length
            ScriptStream.Write(MyLine)
        End If
        ' WriteLine closes the pass and ends the output line, so the column count starts again at
        ' 0 for the next entry.
        ScriptStream.WriteLine(")")
        CurrentChar = 0
    End Sub
End Class
''' <summary>
''' A per-layer strategy entry holding a layer number, an enabled flag and three integer settings.
''' It is read from and written to a single '(L n ...)' line using the same pattern as
''' OrcadLayoutPass.
''' </summary>
Public Class OrcadLayoutStratLayer
    Private _LayerNumber As Integer
    Private _Enabled As OrcadLayoutBoolean
    Private _Dir As Integer
    Private _Cost As Integer
    Private _Bottleneck As Integer
    'Property
    Public Property LayerNumber() As Integer
        Get
            LayerNumber = _LayerNumber
        End Get
        Set(ByVal Value As Integer)
            _LayerNumber = Value
        End Set
    End Property
    'Property
    Public Property Enabled() As OrcadLayoutBoolean
        Get
            Enabled = _Enabled
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _Enabled = Value
        End Set
    End Property
    'Property
    Public Property Dir() As Integer
        Get
            Dir = _Dir
        End Get
        Set(ByVal Value As Integer)
            _Dir = Value
        End Set
    End Property
    'Property
    Public Property Cost() As Integer
        Get
            Cost = _Cost
        End Get
        Set(ByVal Value As Integer)
            _Cost = Value
        End Set
    End Property
    'Property
    Public Property Bottleneck() As Integer
        Get
            Bottleneck = _Bottleneck
        End Get
        Set(ByVal Value As Integer)
            _Bottleneck = Value
        End Set
    End Property
    'Method
    Public Sub GenerateDefaultInfo()
        ' Dir is not set here, so a defaulted layer keeps Dir at 0 and Write omits it; Cost and
        ' Bottleneck start at 50.
        Enabled = OrcadLayoutBoolean._Off
        Cost = 50
        Bottleneck = 50
    End Sub
    'Method
    Public Sub Import()

    End Sub
    'Method
    Public Sub Read(ByVal Parser As PCBMatrixParser, ByRef MyLine As String)
        ' '^\(L' matches any token beginning with '(L'. In OrcadLayoutStrat.Read this branch is
        ' tested after '(Pass' and takes every remaining '(L' token. The layer number is read
        ' straight after the tag.
        If (Parser.StartsWith(MyLine, "^\(L")) Then
            Parser.Eat_String(MyLine, "^\(L")
            Parser.ReadInteger(MyLine, LayerNumber)
            Dim DoneReadingStratLayer As Boolean = False
            ' Same loop as the pass reader: attributes come in any order, the loop ends at a bare
            ' ')' and anything unrecognised is traced and throws.
            Do Until (DoneReadingStratLayer)
                If (Parser.StartsWith(MyLine, "^\(Enabled")) Then
                    Call ReadBooleanAttribute(Parser, MyLine, "Enabled", Enabled)
                ElseIf (Parser.StartsWith(MyLine, "^\(Dir")) Then
                    Call ReadIntegerAttribute(Parser, MyLine, "Dir", Dir)
                ElseIf (Parser.StartsWith(MyLine, "^\(Cost")) Then
                    Call ReadIntegerAttribute(Parser, MyLine, "Cost", Cost)
                ElseIf (Parser.StartsWith(MyLine, "^\(Bottleneck")) Then
                    Call ReadIntegerAttribute(Parser, MyLine, "Bottleneck", Bottleneck)
                ElseIf (Parser.StartsWith(MyLine, "^\)")) Then
                    Parser.Eat_String(MyLine, "^\)")
                    DoneReadingStratLayer = True
                Else
                    Trace.TraceError("Error. Could not parse line:" & MyLine)
                    Throw New System.Exception
                End If
            Loop
        Else
            Trace.TraceError("Error. Could not locate Orcad Min File (MIN start tag")
            Throw New System.Exception
        End If
    End Sub
    'Method
    Public Sub Write(ByVal ScriptStream As StreamWriter, ByRef CurrentChar As Integer)
        Dim MyLine As String
        'Write non-zero parameters
        MyLine = "(L " & LayerNumber
        ' The layer header is left open so the attributes nest inside it until the WriteLine(")")
        ' at the end.
        Call CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
        CurrentChar = CurrentChar + MyLine.Length
        ScriptStream.Write(MyLine)
        Call WriteBooleanAttribute(ScriptStream, Enabled, "Enabled", CurrentChar)
        ' Zero-valued settings are skipped. For example, a defaulted layer 3 writes '(L 3', then
        ' whatever WriteBooleanAttribute emits for Enabled, then '(Cost 50)(Bottleneck 50)' and
        ' the closing ')'.
        If (Dir <> 0) Then
            MyLine = "(Dir " & Dir & ")"
            Call CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
            CurrentChar = CurrentChar + MyLine.Length
            ScriptStream.Write(MyLine)
        End If
        If (Cost <> 0) Then
            MyLine = "(Cost " & Cost & ")"
            Call CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
            CurrentChar = CurrentChar + MyLine.Length
            ScriptStream.Write(MyLine)
        End If
        If (Bottleneck <> 0) Then
            MyLine = "(Bottleneck " & Bottleneck & ")"
            Call CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
            CurrentChar = CurrentChar + MyLine.Length
            ScriptStream.Write(MyLine)
        End If
        ScriptStream.WriteLine(")")
        CurrentChar = 0
    End Sub
End Class
''' <summary>
''' A whole strategy block. It owns the pass and layer lists and the counters that decide how Add
''' orders and numbers new children.
''' </summary>
Public Class OrcadLayoutStrat

    'Declarative section
    Private _StratNumber As Integer
    ''' <summary>
    ''' Name taken from the '(N ...)' attribute; when it is Nothing, Write leaves the attribute out.
    ''' </summary>
    Private _N1 As String
    ''' <summary>
    ''' Written as a quoted '(Diag ...)' line, and skipped entirely when Nothing.
    ''' </summary>
    Private _Diag As String
    ''' <summary>
    ''' Dir1 to Dir4 are written in this order, space-separated and unquoted, inside one '(Dir ...)'
    ''' token.
    ''' </summary>
    Private _Dir1 As String
    Private _Dir2 As String
    Private _Dir3 As String
    Private _Dir4 As String
    ''' <summary>
    ''' Both lists stay Nothing until the first Add creates them, and Write skips any list that is
    ''' still Nothing.
    ''' </summary>
    Private _Passes As List(Of OrcadLayoutPass)
    Private _StratLayers As List(Of OrcadLayoutStratLayer)
    ''' <summary>
    ''' Box1 to Box4 are always written, in order, as one '(Box a b c d)' line, even when they are
    ''' zero.
    ''' </summary>
    Private _Box1 As Integer
    Private _Box2 As Integer
    Private _Box3 As Integer
    Private _Box4 As Integer

    Private _NumUsedPasses As Integer   'Used during import
    ''' <summary>
    ''' Zero selects sorted insertion by PassNumber in Add. A non-zero value makes Add append each
    ''' pass and renumber it from this counter.
    ''' </summary>
    Private _CurrentPassNumber As Integer 'Used during import
    Private _NumUsedStratLayers As Integer   'Used during import
    ''' <summary>
    ''' Plays the same role for layers as CurrentPassNumber does for passes, using LayerNumber.
    ''' </summary>
    Private _CurrentStratLayerNumber As Integer   'Used during import

    'Property
    Public Property StratNumber() As Integer
        Get
            StratNumber = _StratNumber
        End Get
        Set(ByVal Value As Integer)
            _StratNumber = Value
        End Set
    End Property

    'Property
    Public Property N1() As String
        Get
            N1 = _N1
        End Get
        Set(ByVal Value As String)
            _N1 = Value
        End Set
    End Property

    'Property
    Public Property Diag() As String
        Get
            Diag = _Diag
        End Get
        Set(ByVal Value As String)
            _Diag = Value
        End Set
    End Property

    'Property
    Public Property Dir1() As String
        Get
            Dir1 = _Dir1
        End Get
        Set(ByVal Value As String)
            _Dir1 = Value
        End Set
    End Property

    'Property
    Public Property Dir2() As String
        Get
            Dir2 = _Dir2
        End Get
        Set(ByVal Value As String)
            _Dir2 = Value
        End Set
    End Property

    'Property
    Public Property Dir3() As String
        Get
            Dir3 = _Dir3
        End Get
        Set(ByVal Value As String)
            _Dir3 = Value
        End Set
    End Property

    'Property
    Public Property Dir4() As String
        Get
            Dir4 = _Dir4
        End Get
        Set(ByVal Value As String)
            _Dir4 = Value
        End Set
    End Property

    'Property
    Public Property Passes() As List(Of OrcadLayoutPass)
        Get
            Passes = _Passes
        End Get
        Set(ByVal Value As List(Of OrcadLayoutPass))
            _Passes = Value
        End Set
    End Property

    'Property
    Public Property StratLayers() As List(Of OrcadLayoutStratLayer)
        Get
            StratLayers = _StratLayers
        End Get
        Set(ByVal Value As List(Of OrcadLayoutStratLayer))
            _StratLayers = Value
        End Set
    End Property

    'Property
    Public Property Box1() As Integer
        Get
            Box1 = _Box1
        End Get
        Set(ByVal Value As Integer)
            _Box1 = Value
        End Set
    End Property

    'Property
    Public Property Box2() As Integer
        Get
            Box2 = _Box2
        End Get
        Set(ByVal Value As Integer)
            _Box2 = Value
        End Set
    End Property

    'Property
    Public Property Box3() As Integer
        Get
            Box3 = _Box3
        End Get
        Set(ByVal Value As Integer)
            _Box3 = Value
        End Set
    End Property

    'Property
    Public Property Box4() As Integer
        Get
            Box4 = _Box4
        End Get
        Set(ByVal Value As Integer)
            _Box4 = Value
        End Set
    End Property

    'Property
    Public Property NumUsedPasses() As Integer
        Get
            NumUsedPasses = _NumUsedPasses
        End Get
        Set(ByVal Value As Integer)
            _NumUsedPasses = Value
        End Set
    End Property

    'Property
    Public Property CurrentPassNumber() As Integer
        Get
            CurrentPassNumber = _CurrentPassNumber
        End Get
        Set(ByVal Value As Integer)
            _CurrentPassNumber = Value
        End Set
    End Property

    'Property
    Public Property NumUsedStratLayers() As Integer
        Get
            NumUsedStratLayers = _NumUsedStratLayers
        End Get
        Set(ByVal Value As Integer)
            _NumUsedStratLayers = Value
        End Set
    End Property

    'Property
    Public Property CurrentStratLayerNumber() As Integer
        Get
            CurrentStratLayerNumber = _CurrentStratLayerNumber
        End Get
        Set(ByVal Value As Integer)
            _CurrentStratLayerNumber = Value
        End Set
    End Property

    'Method
    Public Sub Add(ByVal Pass As OrcadLayoutPass)
        'need to figure out insertion point
        Dim InsertPoint As Integer
        Dim PassNumber As Integer
        Dim FoundInsertPoint As Boolean

        'Initialize
        If (Passes Is Nothing) Then
            Passes = New List(Of OrcadLayoutPass)
            Passes.Add(Pass)
            If (CurrentPassNumber <> 0) Then
                CurrentPassNumber = CurrentPassNumber + 1
            End If
        Else
            ' With the counter at 0 the list is kept sorted by PassNumber: the scan walks back
            ' from the end to the last entry with a smaller number and inserts just after it. For
            ' example, with numbers 1,3,5 and a new 4, index 2 fails, index 1 succeeds, and the
            ' pass goes in at index 2, giving 1,3,4,5.
            If (CurrentPassNumber = 0) Then
                PassNumber = Pass.PassNumber
                FoundInsertPoint = False
                InsertPoint = Passes.Count - 1
                ' The loop stops on a match or when InsertPoint reaches -1, meaning no entry is
                ' smaller. A duplicate lands before the existing equal number: adding 3 to 1,3,5
                ' stops at index 0 and inserts at index 1.
                Do Until (FoundInsertPoint Or InsertPoint = -1)
                    If (PassNumber > Passes(InsertPoint).PassNumber) Then
                        FoundInsertPoint = True
                    Else
                        InsertPoint = InsertPoint - 1
                    End If
                Loop
                If (FoundInsertPoint) Then
                    If (InsertPoint + 1 = Passes.Count) Then
                        Passes.Add(Pass)
                    Else
                        Passes.Insert(InsertPoint + 1, Pass)
                    End If
                ElseIf (Passes.Count = 0) Then
                    Passes.Add(Pass)
                Else
                    Passes.Insert(0, Pass)
                End If
            Else
                'CurrentPassNumber not equal to zero
                Passes.Add(Pass)
                ' With a non-zero counter the pass is appended whatever its number, then
                ' renumbered from the counter, which advances by one. A Nothing pass is still
                ' appended but is neither renumbered nor counted.
                If Not (Pass Is Nothing) Then
                    Pass.PassNumber = CurrentPassNumber
                    CurrentPassNumber = CurrentPassNumber + 1
                End If
            End If
        End If
    End Sub
    'Method
    Public Sub Add(ByVal StratLayer As OrcadLayoutStratLayer)
        'need to figure out insertion point
        Dim InsertPoint As Integer
        Dim StratLayerNumber As Integer
        Dim FoundInsertPoint As Boolean

        'Initialize
        If (StratLayers Is Nothing) Then
            StratLayers = New List(Of OrcadLayoutStratLayer)
            StratLayers.Add(StratLayer)
            If (CurrentStratLayerNumber <> 0) Then
                CurrentStratLayerNumber = CurrentStratLayerNumber + 1
            End If
        Else
            ' Sorted mode: adding layer 2 to layers 1,4 fails at index 1, succeeds at index 0 and
            ' inserts at index 1, giving 1,2,4.
            If (CurrentStratLayerNumber = 0) Then
                StratLayerNumber = StratLayer.LayerNumber
                FoundInsertPoint = False
                InsertPoint = StratLayers.Count - 1
                Do Until (FoundInsertPoint Or InsertPoint = -1)
                    If (StratLayerNumber > StratLayers(InsertPoint).LayerNumber) Then
                        FoundInsertPoint = True
                    Else
                        InsertPoint = InsertPoint - 1
                    End If
                Loop
                If (FoundInsertPoint) Then
                    If (InsertPoint + 1 = StratLayers.Count) Then
                        StratLayers.Add(StratLayer)
                    Else
                        StratLayers.Insert(InsertPoint + 1, StratLayer)
                    End If
                ElseIf (StratLayers.Count = 0) Then
                    StratLayers.Add(StratLayer)
                Else
                    StratLayers.Insert(0, StratLayer)
                End If
            Else
                'CurrentStratLayerNumber not equal to zero
                StratLayers.Add(StratLayer)
                ' Append mode: the layer's own number is overwritten by the counter, so numbers
                ' read from input are replaced by consecutive values.
                If Not (StratLayer Is Nothing) Then
                    StratLayer.LayerNumber = CurrentStratLayerNumber
                    CurrentStratLayerNumber = CurrentStratLayerNumber + 1
                End If
            End If
        End If

    End Sub
    'Method
    Public Sub GenerateDefaultInfo()
        Dim PassIndex As Integer
        Dim Pass As OrcadLayoutPass
        Dim StratLayer As OrcadLayoutStratLayer

        ' Setting the layer counter to 1 switches layer Add into append-and-renumber mode. The
        ' first layer creates the list and moves the counter to 2, and each later layer is
        ' renumbered 2, 3 and so on, matching the loop index.
        CurrentStratLayerNumber = 1
        NumUsedStratLayers = 0

        'Declarative section
        N1 = Nothing
        ' N1 is cleared so Write emits no '(N ...)' attribute, while the other header strings get
        ' fixed defaults.
        Diag = "Max"
        Dir1 = "UP"
        Dir2 = "LEFT"
        Dir3 = "UP"
        Dir4 = "NEXT"


        'Layout Section for Strat (num passes used is 18, use for loop)
        For PassIndex = 1 To 18
            ' Each pass is numbered before its defaults are applied, since its GenerateDefaultInfo
            ' leaves PassNumber alone. CurrentPassNumber isn't set here, so on a fresh object the
            ' passes go through sorted insertion, and because they arrive as 1 to 18 each one
            ' lands at the end.
            Pass = New OrcadLayoutPass
            Pass.PassNumber = PassIndex
            Pass.GenerateDefaultInfo()
            Call Add(Pass)    'adds new pass automatically
        Next PassIndex

        'Layer Section for Strat (num layers used is 18, use for loop)
        For PassIndex = 1 To 18
            StratLayer = New OrcadLayoutStratLayer
            StratLayer.LayerNumber = PassIndex
            StratLayer.GenerateDefaultInfo()
            Call Add(StratLayer)    'adds new layer automatically
        Next PassIndex

        ' Fixed default box values, written out as '(Box 180 120 26 26)'.
        Box1 = 180
        Box2 = 120
        Box3 = 26
        Box4 = 26
    End Sub
    'Method
    Public Sub Import()

    End Sub
    'Method
    Public Sub Read(ByVal Parser As PCBMatrixParser, ByRef MyLine As String)
        ' Only '(Strat' starts a block. The strategy number follows, and the N attribute is read
        ' at once before the loop, so it has to come before every other item.
        If (Parser.StartsWith(MyLine, "^\(Strat")) Then
            Parser.Eat_String(MyLine, "^\(Strat")
            Parser.ReadInteger(MyLine, StratNumber)
            Call ReadStringAttribute(Parser, MyLine, "N", True, N1)
            Dim DoneReadingStrat As Boolean = False
            ' Child blocks are built fresh and read in full before Add places them, so Add sees
            ' their parsed numbers. The import counters then decide whether those numbers set list
            ' order or get replaced.
            Do Until (DoneReadingStrat)
                If (Parser.StartsWith(MyLine, "^\(Diag")) Then
                    Call ReadStringAttribute(Parser, MyLine, "Diag", False, Diag)
                ElseIf (Parser.StartsWith(MyLine, "^\(Dir")) Then
                    ' A single '(Dir' token fills all four direction strings at once.
                    Call ReadFourStringAttribute(Parser, MyLine, "Dir", False, Dir1, Dir2, Dir3, Dir4)
                ElseIf (Parser.StartsWith(MyLine, "^\(Pass")) Then
                    Dim Pass As New OrcadLayoutPass
                    Pass.Read(Parser, MyLine)
                    Call Me.Add(Pass)
                ElseIf (Parser.StartsWith(MyLine, "^\(L")) Then
                    Dim StratLayer As New OrcadLayoutStratLayer
                    StratLayer.Read(Parser, MyLine)
                    Call Me.Add(StratLayer)
                ElseIf (Parser.StartsWith(MyLine, "^\(Box")) Then
                    Call ReadFourIntegerAttribute(Parser, MyLine, "Box", Box1, Box2, Box3, Box4)
                ElseIf (Parser.StartsWith(MyLine, "^\)")) Then
                    Parser.Eat_String(MyLine, "^\)")
                    DoneReadingStrat = True
                Else
                    ' Anything else aborts the whole read with a traced error and a bare
                    ' exception, leaving any children already added in place.
                    Trace.TraceError("Error. Could not parse line:" & MyLine)
                    Throw New System.Exception
                End If
            Loop
        Else
            Trace.TraceError("Error. Could not locate (Strat start tag")
            Throw New System.Exception
        End If
    End Sub
    'Method
    Public Sub Write(ByVal ScriptStream As StreamWriter, ByRef CurrentChar As Integer)
        'Data members that might get populated here
        'Strat_Number, N1, Passes, & StratLayers

        Dim MyLine As String
        Dim Pass As OrcadLayoutPass
        Dim StratLayer As OrcadLayoutStratLayer

        'Write out Strat Number
        'And N attribute (if exists)
        MyLine = "(Strat " & StratNumber
        ' The Strat header and optional name share the first line, which is ended by an empty
        ' WriteLine; the header paren stays open until the final '  )' line.
        Call CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
        CurrentChar = CurrentChar + MyLine.Length
        ScriptStream.Write(MyLine)
        If Not (N1 Is Nothing) Then
            ' Chr(34) is a double quote, so a name Foo is written as (N "Foo").
            MyLine = "(N " & Chr(34) & N1 & Chr(34) & ")"
            Call CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
            CurrentChar = CurrentChar + MyLine.Length
            ScriptStream.Write(MyLine)
        End If
        ScriptStream.WriteLine()
        CurrentChar = 0

        'Write out Diag (If Exists)
        If Not (Diag Is Nothing) Then
            MyLine = "(Diag " & Chr(34) & Diag & Chr(34) & ")"
            Call CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
            CurrentChar = CurrentChar + MyLine.Length
            ScriptStream.WriteLine(MyLine)
            CurrentChar = 0
        End If

        'write out Dir
        MyLine = "(Dir " & Dir1 & " " & Dir2 & " " & Dir3 & " " & Dir4 & ")"
        Call CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
        CurrentChar = CurrentChar + MyLine.Length
        ScriptStream.WriteLine(MyLine)
        CurrentChar = 0

        'write out Passes (If Exists)
        If Not (Passes Is Nothing) Then
            ' Each child writes and ends its own line and resets CurrentChar, so passes and then
            ' layers appear one per line in list order.
            For Each Pass In Passes
                Call Pass.Write(ScriptStream, CurrentChar)
            Next Pass
        End If

        'write out Layers (If Exists)
        If Not (StratLayers Is Nothing) Then
            For Each StratLayer In StratLayers
                Call StratLayer.Write(ScriptStream, CurrentChar)
            Next StratLayer
        End If

        'Write out Box
        MyLine = "(Box " & Box1 & " " & Box2 & " " & Box3 & " " & Box4 & ")"
        ' Box is written last before the closing line, though Read accepts the items in any order.
        Call CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
        CurrentChar = CurrentChar + MyLine.Length
        ScriptStream.WriteLine(MyLine)
        CurrentChar = 0

        'finish up Strat
        ScriptStream.WriteLine("  )")
        ' The closing paren goes on its own line, indented by two spaces.
        CurrentChar = 0

    End Sub
    ''' <summary>
    ''' Copies every field, including the import counters, so later Add calls on the copy order and
    ''' number new children exactly as they would on the source.
    ''' </summary>
    Public Sub New(ByVal Strat As OrcadLayoutStrat)
        'Copy Constructor so we don't get two different variables which point to the same memory location.

        Me.StratNumber = Strat.StratNumber
        Me.N1 = Strat.N1
        Me.Diag = Strat.Diag
        Me.Dir1 = Strat.Dir1
        Me.Dir2 = Strat.Dir2
        Me.Dir3 = Strat.Dir3
        Me.Dir4 = Strat.Dir4
        Me.Passes = Strat.Passes
        Me.StratLayers = Strat.StratLayers
        Me.Box1 = Strat.Box1
        Me.Box2 = Strat.Box2
        Me.Box3 = Strat.Box3
        Me.Box4 = Strat.Box4
        Me.NumUsedPasses = Strat.NumUsedPasses
        Me.CurrentPassNumber = Strat.CurrentPassNumber
        Me.NumUsedStratLayers = Strat.NumUsedStratLayers
        Me.CurrentStratLayerNumber = Strat.CurrentStratLayerNumber

    End Sub
    ''' <summary>
    ''' Leaves every field at its default (lists and strings Nothing, counters 0), so Add starts in
    ''' sorted-insertion mode. Callers fill the object with GenerateDefaultInfo or Read.
    ''' </summary>
    Public Sub New()
        'default constructor.  Do Nothing
    End Sub
End Class
