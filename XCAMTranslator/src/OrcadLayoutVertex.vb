' Represents one integer outline point with an optional rotation direction, converting it from
' XCAM vertices and to and from OrCAD Layout text. Read and Write use the same form, an optional
' (CW) or (CCW) token followed by "(X Y)", so a written vertex can be read back.
Option Compare Text
Option Explicit On
Option Strict On

Imports PrilaRo
Imports XCAMDLL
Public Class OrcadLayoutVertex

    Private _X As Integer
    Public Property X() As Integer
        Get
            Return Me._X
        End Get
        Set(ByVal Value As Integer)
            Me._X = Value
        End Set
    End Property

    Private _Y As Integer
    Public Property Y() As Integer
        Get
            Return Me._Y
        End Get
        Set(ByVal Value As Integer)
            Me._Y = Value
        End Set
    End Property

    Private _Direction As Direction
    Public Property Direction() As Direction
        Get
            Return Me._Direction
        End Get
        Set(ByVal Value As Direction)
            Me._Direction = Value
        End Set
    End Property

    ''' <summary>
    ''' The direction token is optional, and when it is absent Direction keeps its current value. A
    ''' missing parenthesis around the coordinates is traced and raises an exception.
    ''' </summary>
    Public Sub Read(ByVal Parser As PCBMatrixParser, ByRef MyLine As String)
        If Parser.StartsWith(MyLine, "^\(CCW\)") Then
            Parser.Eat_String(MyLine, "^\(CCW\)")
            Me.Direction = PrilaRo.Direction.Counterclockwise
        ElseIf Parser.StartsWith(MyLine, "^\(CW\)") Then
            Parser.Eat_String(MyLine, "^\(CW\)")
            Me.Direction = PrilaRo.Direction.Clockwise
        End If
        If Parser.StartsWith(MyLine, "^\(") Then
            Parser.Eat_String(MyLine, "^\(")
        Else
            'Throw error
            System.Diagnostics.Trace.TraceError("Error. Could not locate '(' start tag for Vertex")
            Throw New System.Exception()
        End If
        Parser.ReadInteger(MyLine, Me.X)
        Parser.ReadInteger(MyLine, Me.Y)
        If Parser.StartsWith(MyLine, "^\)") Then
            Parser.Eat_String(MyLine, "^\)")
        Else
            'Throw error
            System.Diagnostics.Trace.TraceError("Error. Could not locate ')' end tag for Vertex")
            Throw New System.Exception()
        End If
    End Sub

    ''' <summary>
    ''' CurrentChar carries the current line length across calls and grows by each chunk written.
    ''' </summary>
    Public Sub Write(ByVal ScriptStream As IO.StreamWriter, ByRef CurrentChar As Integer)
        Dim Line As String
        ' None writes no prefix. Any value other than CW is written as CCW.
        If Me.Direction <> PrilaRo.Direction.None Then
            If Me.Direction = PrilaRo.Direction.Clockwise Then
                Line = "(CW)"
            Else
                Line = "(CCW)"
            End If
            OrCADFunctions.CheckCurrentChar(ScriptStream, Line, CurrentChar)
            CurrentChar += Line.Length
            ScriptStream.Write(Line)
        End If
        ' For X 1500 and Y -200 this writes "(1500 -200)".
        Line = "(" & Me.X & " " & Me.Y & ")"
        OrCADFunctions.CheckCurrentChar(ScriptStream, Line, CurrentChar)
        CurrentChar += Line.Length
        ScriptStream.Write(Line)

    End Sub

    Public Sub New(ByVal xVertex As XCAMVertex)
        MyBase.New()
        ' XCAM coordinates are scaled by one million and rounded, so 1.5 becomes 1500000.
        Me.X = CInt(xVertex.X * 10 ^ 6)
        Me.Y = CInt(xVertex.Y * 10 ^ 6)
        Me.Direction = xVertex.RotationDirection
    End Sub
    ''' <summary>
    ''' Unlike the XCAM constructor, this one only rounds, so callers must pass values already in
    ''' scaled integer units.
    ''' </summary>
    Public Sub New(ByVal tX As Double, ByVal tY As Double, ByVal tDirection As PrilaRo.Direction)
        MyBase.New()
        Me.X = CInt(tX)
        Me.Y = CInt(tY)
        Me.Direction = tDirection
    End Sub


    Public Sub New()
        MyBase.New()
    End Sub

End Class
