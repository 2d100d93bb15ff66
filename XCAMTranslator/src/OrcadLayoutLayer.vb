' Holds one layer record of an OrCAD Layout script and converts it between script text and
' properties. Read consumes a "(L n ..." block from the parser's current line and fills the
' properties from attributes that may come in any order until the closing parenthesis. Write emits
' the same block as a single output line. GenerateDefaultInfo fills the grid-related values for a
' layer that was not read from a file. Write shares two counters with its caller: CurrentChar, the
' length of the current output line, and CurrentUID, which it writes and then decrements.
Option Compare Text
Option Explicit On
Imports System.IO

Imports XCAMTranslator

Public Class OrcadLayoutLayer
  Public Property LayerNumber As Integer
  Public Property N1 As String
  Public Property N2 As String
  Public Property N3 As String
  Public Property LayerType As OrcadLayoutLayerType
  Public Property Mirror As Integer
  Public Property TT As Integer
  Public Property TV As Integer
  Public Property TP As Integer
  Public Property VV As Integer
  Public Property VP As Integer
  Public Property PP As Integer
  Public Property Stair As Integer

  ''' <summary>
  ''' Only the seven grid-related values are set here; LayerNumber, the three names, LayerType and
  ''' Mirror are left as they were, so a caller building a new layer must set those itself. Every
  ''' value set here is nonzero, so Write will emit all seven.
  ''' </summary>
  Public Sub GenerateDefaultInfo()
    ' Set these values to defaults for OrCAD version 10.3.1-d070
    ' Values are set from Options, Routing, Gridding
    TT = 304800 '12 Mil Manhattan Grid on layer
    TV = 304800 '12 Mil Manhattan Grid between layers
    TP = 304800 '12 Mil Manhattan Grid between pads
    VV = 304800 '12 Mil Any Angle Grid on layer
    VP = 304800 '12 Mil Any Angle Grid between pads
    PP = 304800 '12 Mil Any Angle Grid between pads
    Stair = 254000 '10 Mil Stair Step Width
  End Sub
  Public Sub Import()
  End Sub
  ''' <summary>
  ''' MyLine is passed by reference, and each Parser or OrCADFunctions call removes the text it
  ''' matched, so on return MyLine holds whatever follows the layer's closing parenthesis. A missing
  ''' "(L" tag, any unrecognised attribute or a fourth "(N" attribute traces the remaining text and
  ''' raises an exception.
  ''' </summary>
  Public Sub Read(ByVal Parser As PCBMatrixParser, ByRef MyLine As String)
    Dim Finished As Boolean
    Dim Count As Integer
    Dim Uid As Integer
    If Parser.StartsWith(MyLine, "^\(L") = True Then
      Parser.Eat_String(MyLine, "^\(L")
      Parser.ReadInteger(MyLine, LayerNumber)

      Finished = False
      ' Count decides which name slot the next "(N" attribute fills: the first goes to N1, the
      ' second to N2 and the third to N3.
      Count = 1
      Do Until Finished = True
        If Parser.StartsWith(MyLine, "^\(N") And Count = 1 Then
          OrCADFunctions.ReadStringAttribute(Parser, MyLine, "N", True, N1)
          Count += 1
        ElseIf Parser.StartsWith(MyLine, "^\(N") And Count = 2 Then
          OrCADFunctions.ReadStringAttribute(Parser, MyLine, "N", True, N2)
          Count += 1
        ElseIf Parser.StartsWith(MyLine, "^\(N") And Count = 3 Then
          OrCADFunctions.ReadStringAttribute(Parser, MyLine, "N", True, N3)
          Count += 1
        ElseIf Parser.StartsWith(MyLine, "^\(Uid") Then
          OrCADFunctions.ReadIntegerAttribute(Parser, MyLine, "Uid", Uid)
        ElseIf Parser.StartsWith(MyLine, "^\(Etch\)") Then
          LayerType = OrcadLayoutLayerType.Etch
          Parser.Eat_String(MyLine, "^\(Etch\)")
        ElseIf Parser.StartsWith(MyLine, "^\(Plane\)") Then
          LayerType = OrcadLayoutLayerType.Plane
          Parser.Eat_String(MyLine, "^\(Plane\)")
        ElseIf Parser.StartsWith(MyLine, "^\(Doc\)") Then
          LayerType = OrcadLayoutLayerType.Doc
          Parser.Eat_String(MyLine, "^\(Doc\)")
        ElseIf Parser.StartsWith(MyLine, "^\(Drill\)") Then
          LayerType = OrcadLayoutLayerType.Drill
          Parser.Eat_String(MyLine, "^\(Drill\)")
        ElseIf Parser.StartsWith(MyLine, "^\(Mirror") Then
          OrCADFunctions.ReadIntegerAttribute(Parser, MyLine, "Mirror", Mirror)
        ElseIf Parser.StartsWith(MyLine, "^\(TT") Then
          OrCADFunctions.ReadIntegerAttribute(Parser, MyLine, "TT", TT)
        ElseIf Parser.StartsWith(MyLine, "^\(TV") Then
          OrCADFunctions.ReadIntegerAttribute(Parser, MyLine, "TV", TV)
        ElseIf Parser.StartsWith(MyLine, "^\(TP") Then
          OrCADFunctions.ReadIntegerAttribute(Parser, MyLine, "TP", TP)
        ElseIf Parser.StartsWith(MyLine, "^\(VV") Then
          OrCADFunctions.ReadIntegerAttribute(Parser, MyLine, "VV", VV)
        ElseIf Parser.StartsWith(MyLine, "^\(VP") Then
          OrCADFunctions.ReadIntegerAttribute(Parser, MyLine, "VP", VP)
        ElseIf Parser.StartsWith(MyLine, "^\(PP") Then
          OrCADFunctions.ReadIntegerAttribute(Parser, MyLine, "PP", PP)
        ElseIf Parser.StartsWith(MyLine, "^\(Stair") Then
          OrCADFunctions.ReadIntegerAttribute(Parser, MyLine, "Stair", Stair)
        ElseIf Parser.StartsWith(MyLine, "^\)") Then
          Parser.Eat_String(MyLine, "^\)")
          Finished = True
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
  ''' <summary>
  ''' Builds the line fragment by fragment. Before each string fragment,
  ''' OrCADFunctions.CheckCurrentChar receives the fragment and the running CurrentChar, and the
  ''' counter is then advanced by the fragment's length; for example "(TT 304800)" adds 11.
  ''' Attributes whose value is zero, and a LayerType of None, are left out entirely, so zero values
  ''' that were read in are not written back.
  ''' </summary>
  Public Sub Write(ByVal ScriptStream As StreamWriter, ByRef CurrentUID As Integer, ByRef CurrentChar As Integer)
    Dim Info As String
    '(L 134(N "L1_SIGNAL-")(N "")(N "")
    Info = "(L " & LayerNumber & "(N """ & N1 & """)(N """ & N2 & """)(N """ & N3 & """)"
    OrCADFunctions.CheckCurrentChar(ScriptStream, Info, CurrentChar)
    CurrentChar += Info.Length
    ScriptStream.Write(Info)
    '(Uid 16)
    Info = "(Uid " & CurrentUID & ")"
    OrCADFunctions.CheckCurrentChar(ScriptStream, Info, CurrentChar)
    CurrentChar += Info.Length
    ScriptStream.Write(Info)
    '(Etch)
    If Not LayerType = OrcadLayoutLayerType.None Then
      ' These fixed tags bypass CheckCurrentChar, and the counter is raised by a hand-written
      ' length, so changing a tag's text also means changing its number.
      Select Case LayerType
        Case OrcadLayoutLayerType.Doc
          ScriptStream.Write("(Doc)")
          CurrentChar += 5
        Case OrcadLayoutLayerType.Drill
          ScriptStream.Write("(Drill)")
          CurrentChar += 7
        Case OrcadLayoutLayerType.Etch
          ScriptStream.Write("(Etch)")
          CurrentChar += 6
        Case OrcadLayoutLayerType.Plane
          ScriptStream.Write("(Plane)")
          CurrentChar += 7
      End Select
    End If
    '(Mirror 1)
    If Not Mirror = 0 Then
      Info = "(Mirror " & Mirror & ")"
      OrCADFunctions.CheckCurrentChar(ScriptStream, Info, CurrentChar)
      CurrentChar += Info.Length
      ScriptStream.Write(Info)
    End If
    '(TT 304800)
    If Not TT = 0 Then
      Info = "(TT " & TT & ")"
      OrCADFunctions.CheckCurrentChar(ScriptStream, Info, CurrentChar)
      CurrentChar += Info.Length
      ScriptStream.Write(Info)
    End If
    '(TV 304800)
    If Not TV = 0 Then
      Info = "(TV " & TV & ")"
      OrCADFunctions.CheckCurrentChar(ScriptStream, Info, CurrentChar)
      CurrentChar += Info.Length
      ScriptStream.Write(Info)
    End If
    '(TP 304800)
    If Not TP = 0 Then
      Info = "(TP " & TP & ")"
      OrCADFunctions.CheckCurrentChar(ScriptStream, Info, CurrentChar)
      CurrentChar += Info.Length
      ScriptStream.Write(Info)
    End If
    '(VV 304800)
    If Not VV = 0 Then
      Info = "(VV " & VV & ")"
      OrCADFunctions.CheckCurrentChar(ScriptStream, Info, CurrentChar)
      CurrentChar += Info.Length
      ScriptStream.Write(Info)
    End If
    '(VP 304800)
    If Not VP = 0 Then
      Info = "(VP " & VP & ")"
      OrCADFunctions.CheckCurrentChar(ScriptStream, Info, CurrentChar)
      CurrentChar += Info.Length
      ScriptStream.Write(Info)
    End If
    '(PP 304800)
    If Not PP = 0 Then
      Info = "(PP " & PP & ")"
      OrCADFunctions.CheckCurrentChar(ScriptStream, Info, CurrentChar)
      CurrentChar += Info.Length
      ScriptStream.Write(Info)
    End If
    '(Stair 254000)
    If Not Stair = 0 Then
      Info = "(Stair " & Stair & ")"
      OrCADFunctions.CheckCurrentChar(ScriptStream, Info, CurrentChar)
      CurrentChar += Info.Length
      ScriptStream.Write(Info)
    End If
    ' The closing parenthesis ends the line, so CurrentChar restarts at 0. CurrentUID is
    ' decremented so the next record written with the same counter gets a different Uid.
    ScriptStream.WriteLine(")")
    CurrentChar = 0
    CurrentUID -= 1
  End Sub
End Class
