' Holds one pin record of an OrCAD Layout text file. Read parses a "(P" entry into a number, an
' optional name, X, Y and a thru number, and Write sends the same shape back to a script stream.
' The pin keeps its thru number locally until a Thru object is linked; after that it reads and
' writes that object's number instead. Import does nothing.
Option Compare Text
Option Strict On
Option Explicit On 
Imports System.IO
Public Class OrcadLayoutPin
#Region "Variable Declarations"
    Public Property PinNumber() As Integer
    Public Property PinName() As String
    Public Property X() As Integer
    Public Property Y() As Integer
    Public Property Thru() As OrcadLayoutThru
    Private _ThruNumber As Integer
#End Region

#Region "Properties and Methods"
    ''' <summary>
    ''' Get prefers the linked Thru, so the pin follows any renumbering of that thru. Set writes
    ''' both the field and the linked Thru, so the number is still there if Thru is later set back
    ''' to Nothing.
    ''' </summary>
    Public Property ThruNumber() As Integer
        Get
            If Not Thru Is Nothing Then
                Return Thru.ThruNumber
            Else
                Return _ThruNumber
            End If
        End Get
        Set(ByVal value As Integer)
            _ThruNumber = value
            If Not Thru Is Nothing Then
                Thru.ThruNumber = value
            End If
        End Set
    End Property

    Public Sub Import()
        'This part of orcad layout is analyze only
    End Sub

    Public Sub Read(ByVal Parser As PCBMatrixParser, ByRef MyLine As String)
        Dim tempstr As String = Nothing
        If Parser.StartsWith(MyLine, "^\(P") Then
            Parser.Eat_String(MyLine, "^\(P")
            ' The (N ...) name is optional. X and Y are required, and failing to read either
            ' traces an error and throws.
            Parser.ReadInteger(MyLine, PinNumber)
            If Parser.StartsWith(MyLine, "^\(N") Then
                OrCADFunctions.ReadStringAttribute(Parser, MyLine, "N", True, PinName)
            End If
            If Not Parser.ReadInteger(MyLine, X) Then
                Trace.TraceError("Error. Could not parse X Value in Pin")
                Throw New Exception
            End If
            If Not Parser.ReadInteger(MyLine, Y) Then
                Trace.TraceError("Error. Could not parse Y Value in Pin")
                Throw New Exception
            End If
            ' The thru number is optional. The ExitRule value is read only to consume it and is
            ' then discarded; Write always emits ExitRule "Std".
            Parser.ReadInteger(MyLine, ThruNumber)
            If Parser.StartsWith(MyLine, "^\(ExitRule") Then
                OrCADFunctions.ReadStringAttribute(Parser, MyLine, "ExitRule", True, tempstr)
            End If
            ' A missing closing parenthesis is treated as a malformed pin.
            If Parser.StartsWith(MyLine, "^\)") Then
                Parser.Eat_String(MyLine, "^\)")
            Else
                Trace.TraceError("Error. Could not find a ')' in Pin")
                Throw New Exception
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each chunk is checked against the running column CurrentChar before it is written, and
    ''' CurrentChar then grows by the chunk's length; it is reset to 0 after the final newline.
    ''' Example: pin 3 named A at 100,200 linked to thru 2 writes   (P 3(N "A") 100 200 2(ExitRule
    ''' "Std")).
    ''' </summary>
    Public Sub Write(ByVal ScriptStream As StreamWriter, ByRef CurrentUID As Integer, ByRef CurrentChar As Integer)
        Dim CurrentString As String
        CurrentString = "  (P " & CStr(PinNumber)
        OrCADFunctions.CheckCurrentChar(ScriptStream, CurrentString, CurrentChar)
        CurrentChar = CurrentChar + CurrentString.Length
        ScriptStream.Write(CurrentString)
        ' String comparison with Nothing treats Nothing and an empty name alike, so neither one
        ' writes an (N ...) attribute.
        If PinName <> Nothing Then
            CurrentString = "(N " & Chr(34) & PinName & Chr(34) & ")"
            OrCADFunctions.CheckCurrentChar(ScriptStream, CurrentString, CurrentChar)
            CurrentChar = CurrentChar + CurrentString.Length
            ScriptStream.Write(CurrentString)
        End If
        CurrentString = " " & CStr(X) & " " & CStr(Y)
        OrCADFunctions.CheckCurrentChar(ScriptStream, CurrentString, CurrentChar)
        CurrentChar = CurrentChar + CurrentString.Length
        ScriptStream.Write(CurrentString)
        ScriptStream.Write(" ")
        CurrentChar += 1
        ' With no linked Thru only the separating space is written, not the stored _ThruNumber.
        If Not Thru Is Nothing Then
            CurrentString = CStr(Thru.ThruNumber)
            OrCADFunctions.CheckCurrentChar(ScriptStream, CurrentString, CurrentChar)
            CurrentChar = CurrentChar + CurrentString.Length
            ScriptStream.Write(CurrentString)
        End If
        CurrentString = "(ExitRule " & Chr(34) & "Std" & Chr(34) & "))"
        OrCADFunctions.CheckCurrentChar(ScriptStream, CurrentString, CurrentChar)
        CurrentChar = CurrentChar + CurrentString.Length
        ScriptStream.Write(CurrentString)
        ScriptStream.WriteLine()
        CurrentChar = 0
    End Sub
#End Region

End Class
