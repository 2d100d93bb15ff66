' Reads and writes the "(PlaceStrat" block of an OrCAD Layout script, which holds a box of four
' integers, a MatrxNoSwp flag and a list of passes. OrcadLayoutPlaceStrat.Read walks the block's
' attributes and hands each "(Pass" to a new OrcadLayoutPlaceStratPass. That pass consumes text up
' to and including its own closing parenthesis before control returns. Write reverses this: a
' header line with the box and flag, one line per pass in the order the passes were read or added,
' then a closing line. Both levels share the caller's CurrentChar count of characters on the
' current output line.
Option Compare Text
Option Explicit On
Option Infer On
Imports System.IO
Imports XCAMTranslator

Public Class OrcadLayoutPlaceStratPass
  Public Property PassNumber As Integer
  Public Property ProxPlace As OrcadLayoutBoolean
  Public Property Enabled As OrcadLayoutBoolean
  Public Property Done As OrcadLayoutBoolean
  Public Property Iterations As Integer
  Public Property Attempts As Integer


  Public Sub Import()
  End Sub

  ''' <summary>
  ''' Attributes may appear in any order. Anything other than the five known attributes or ")"
  ''' traces the remaining line and raises an exception, as does a block that does not start with
  ''' "(Pass".
  ''' </summary>
  Public Sub Read(ByVal Parser As PCBMatrixParser, ByRef MyLine As String)
    If Parser.StartsWith(MyLine, "^\(Pass") = True Then
      Parser.Eat_String(MyLine, "^\(Pass")
      Parser.ReadInteger(MyLine, PassNumber)
      Dim Finished As Boolean = False
      Do Until Finished = True
        If Parser.StartsWith(MyLine, "^\(ProxPlace") Then
          OrCADFunctions.ReadBooleanAttribute(Parser, MyLine, "ProxPlace", ProxPlace)
        ElseIf Parser.StartsWith(MyLine, "^\(Enabled") Then
          OrCADFunctions.ReadBooleanAttribute(Parser, MyLine, "Enabled", Enabled)
        ElseIf Parser.StartsWith(MyLine, "^\(Done") Then
          OrCADFunctions.ReadBooleanAttribute(Parser, MyLine, "Done", Done)
        ElseIf Parser.StartsWith(MyLine, "^\(Iterations") Then
          OrCADFunctions.ReadIntegerAttribute(Parser, MyLine, "Iterations", Iterations)
        ElseIf Parser.StartsWith(MyLine, "^\(Attempts") Then
          OrCADFunctions.ReadIntegerAttribute(Parser, MyLine, "Attempts", Attempts)
        ElseIf Parser.StartsWith(MyLine, "^\)") Then
          Parser.Eat_String(MyLine, "^\)")
          Finished = True
        Else
          Trace.TraceError("Error. Could not parse line:" & MyLine)
          Throw New System.Exception
        End If
      Loop
    Else
      Trace.TraceError("Error. Could not locate (Pass start tag")
      Throw New System.Exception
    End If
  End Sub
  ''' <summary>
  ''' Each pass goes on its own line: "(Pass n" is left open, the attributes follow, and the final
  ''' WriteLine closes it, which is why CurrentChar returns to 0. Iterations and Attempts are
  ''' written even when they are zero.
  ''' </summary>
  Public Sub Write(ByVal ScriptStream As StreamWriter, ByRef CurrentUID As Integer, ByRef CurrentChar As Integer)
    Dim Info As String

    '(Pass 1
    Info = "(Pass " & PassNumber
    OrCADFunctions.CheckCurrentChar(ScriptStream, Info, CurrentChar)
    CurrentChar += Info.Length
    ScriptStream.Write(Info)

    '(ProxPlace YES)
    '(Enabled YES)
    '(Done YES)
    OrCADFunctions.WriteBooleanAttribute(ScriptStream, ProxPlace, "ProxPlace", CurrentChar)
    OrCADFunctions.WriteBooleanAttribute(ScriptStream, Enabled, "Enabled", CurrentChar)
    OrCADFunctions.WriteBooleanAttribute(ScriptStream, Done, "Done", CurrentChar)

    '(Iterations 50)
    '(Attempts 10)
    Info = "(Iterations " & Iterations & ")"
    OrCADFunctions.CheckCurrentChar(ScriptStream, Info, CurrentChar)
    CurrentChar += Info.Length
    ScriptStream.Write(Info)

    Info = "(Attempts " & Attempts & ")"
    OrCADFunctions.CheckCurrentChar(ScriptStream, Info, CurrentChar)
    CurrentChar += Info.Length
    ScriptStream.Write(Info)
    ScriptStream.WriteLine(")")
    CurrentChar = 0

  End Sub
End Class

Public Class OrcadLayoutPlaceStrat
  Public Property Box1 As Integer
  Public Property Box2 As Integer
  Public Property Box3 As Integer
  Public Property Box4 As Integer

  ''' <summary>
  ''' The value is stored as an OrcadLayoutBoolean but exposed as an Integer, so the getter and
  ''' setter convert between the enum and its underlying number.
  ''' </summary>
  Private _MatrxNoSwp As OrcadLayoutBoolean
  Public Property MatrxNoSwp As Integer
    Get
      Return _MatrxNoSwp
    End Get
    Set(ByVal value As Integer)
      _MatrxNoSwp = value
    End Set
  End Property

  Public Property Passes As List(Of OrcadLayoutPlaceStratPass)

  Public Sub Add(ByVal Pass As OrcadLayoutPlaceStratPass)
    If Passes Is Nothing Then Passes = New List(Of OrcadLayoutPlaceStratPass)
    Passes.Add(Pass)
  End Sub
  Public Sub Import()
  End Sub
  Public Sub Read(ByVal Parser As PCBMatrixParser, ByRef MyLine As String)
    If Parser.StartsWith(MyLine, "^\(PlaceStrat") = True Then
      Parser.Eat_String(MyLine, "^\(PlaceStrat")
      Dim Finished As Boolean = False
      Do Until Finished = True

        '(Box 0 0 2700000 3400000)
        If Parser.StartsWith(MyLine, "^\(Box") Then
          OrCADFunctions.ReadFourIntegerAttribute(Parser, MyLine, "Box", Box1, Box2, Box3, Box4)

          '(MatrxNoSwp YES)
        ElseIf Parser.StartsWith(MyLine, "^\(MatrxNoSwp") Then
          ' ReadBooleanAttribute works on an OrcadLayoutBoolean variable, so the current value is
          ' copied into a typed local, updated there and stored back through the Integer property.
          Dim MatrxNoSwpValue As OrcadLayoutBoolean = CType(MatrxNoSwp, OrcadLayoutBoolean)
          OrCADFunctions.ReadBooleanAttribute(Parser, MyLine, "MatrxNoSwp", MatrxNoSwpValue)
          MatrxNoSwp = MatrxNoSwpValue

        ElseIf Parser.StartsWith(MyLine, "^\(Pass") Then
          Dim PlaceStratPass As OrcadLayoutPlaceStratPass = New OrcadLayoutPlaceStratPass
          ' The pass's own Read consumes text through its closing parenthesis, so this loop next
          ' sees whatever follows that pass.
          PlaceStratPass.Read(Parser, MyLine)
          Add(PlaceStratPass)

        ElseIf Parser.StartsWith(MyLine, "^\)") Then
          Parser.Eat_String(MyLine, "^\)")
          Finished = True
        Else
          Trace.TraceError("Error. Could not parse line:" & MyLine)
          Throw New System.Exception
        End If
      Loop
    Else
      Trace.TraceError("Error. Could not locate (PlaceStrat start tag")
      Throw New System.Exception
    End If
  End Sub
  ''' <summary>
  ''' The header line is ended with a bare WriteLine and no closing parenthesis. The block is closed
  ''' only by the indented "  )" after all passes, so the output is a header line, one "(Pass ..."
  ''' line per pass, then "  )". CurrentChar is reset after each line break because it counts
  ''' characters on the current line.
  ''' </summary>
  Public Sub Write(ByVal ScriptStream As StreamWriter, ByRef CurrentUID As Integer, ByRef CurrentChar As Integer)
    Dim Info As String


    Info = "(PlaceStrat"
    OrCADFunctions.CheckCurrentChar(ScriptStream, Info, CurrentChar)
    CurrentChar += Info.Length
    ScriptStream.Write(Info)
    'Loop through the placement stratagies and tell them to write themselves
    Dim Pass As OrcadLayoutPlaceStratPass


    '(Box 0 0 2700000 3400000)
    '(MatrxNoSwp YES)
    Info = "(Box " & Box1 & " " & Box2 & " " & Box3 & " " & Box4 & ")"
    OrCADFunctions.CheckCurrentChar(ScriptStream, Info, CurrentChar)
    CurrentChar += Info.Length
    ScriptStream.Write(Info)

    OrCADFunctions.WriteBooleanAttribute(ScriptStream, CType(MatrxNoSwp, OrcadLayoutBoolean), "MatrxNoSwp", CurrentChar)

    ScriptStream.WriteLine()
    CurrentChar = 0
    ' When no passes have been added, the header line is followed directly by the closing line.
    If Passes Is Nothing = False Then
      For Each Pass In Passes
        Pass.Write(ScriptStream, CurrentUID, CurrentChar)
      Next
    End If
    ScriptStream.WriteLine("  )")
    CurrentChar = 0
  End Sub
End Class
