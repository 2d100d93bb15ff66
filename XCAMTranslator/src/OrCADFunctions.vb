' Shared helpers for moving layout data between the OrCAD text format and XCAM objects. The reader
' subs take a line ByRef and consume parenthesised "(Tag values)" groups from its front through
' the PCBMatrixParser, so calls must follow the order in which attributes appear on the line.
' WriteBooleanAttribute is the output counterpart of ReadBooleanAttribute, and it relies on
' CheckCurrentChar and a caller-held column counter to wrap lines. The other helpers map layer
' names in both directions, scale vertex coordinates, total part counts and update a progress bar
' from a worker thread. Option Compare Text makes the string Select Case matching below
' case-insensitive.
Option Compare Text
#Region "Imports"
Imports System.IO
Imports System.Text
Imports System.Math

Imports System.Text.RegularExpressions
Imports System.Reflection
#End Region ' Imports

#Region "OrCADFunctions"
Module OrCADFunctions

#Region "Constants"
    ' --- Constants ---
    ' Maximum number of characters allowed per line.
    Public Const MaxLineLength As Integer = 80

    ''' <summary>
    ''' Scale between stored integer coordinates and XCAM units: ConvertVertexes divides by this, so
    ''' an X of 2500000 becomes 2.5.
    ''' </summary>
    Public Const Multiplier As Integer = 1000000

    ' OrCAD format maximum values
    Public Const OrCADMaxObs As Integer = 32000
    Public Const OrCADMaxText As Integer = 32000
    Public Const OrCADMaxThru As Integer = 1000
    Public Const OrCADMaxSym As Integer = 7500
#End Region ' Constants

#Region "Methods"
#Region "General Methods"
    ' --- Subroutine to check the count of characters for a certain line and write a new line if it's too
    ' long. ---
    Public Sub CheckCurrentChar(ByVal ScriptStream As StreamWriter,
         ByRef OutputString As String, ByRef CurrentChar As Integer)

        ' CurrentChar is the running column of the output line and is kept by the caller. For
        ' example, column 75 plus a 6-character string gives 81, which is at least 80, so the line
        ' wraps before the string is written. This sub does not add the string's length itself;
        ' callers must do that after writing, as WriteBooleanAttribute does.
        If ((CurrentChar + OutputString.Length) >= OrCADFunctions.MaxLineLength) Then

            ' A continuation line starts with a two-space indent, and the counter is then reset to
            ' 3.
            ScriptStream.WriteLine()

            ScriptStream.Write("  ")

            CurrentChar = 3

        End If

    End Sub

    ''' <summary>
    ''' Returns 0 when the list is Nothing or empty; otherwise it is the sum of NumParts over every
    ''' library and is used as the progress-bar total.
    ''' </summary>
    Public Function TotalParts(ByVal OrCAD As List(Of OrCADLayoutLibrary)) As Integer

        Dim Count As Integer = 0

        If OrCAD IsNot Nothing Then
            For Each MyCAD As OrCADLayoutLibrary In OrCAD
                Count += MyCAD.NumParts() ' Get total number of parts used for progress bar
            Next
        End If

        Return Count

    End Function

    ''' <summary>
    ''' Returns Nothing, not an empty list, when the input is Nothing or has no vertices, because
    ''' the list is only created when the first vertex arrives. Callers must test for Nothing.
    ''' </summary>
    Public Function ConvertVertexes(ByVal oVertexes As List(Of OrcadLayoutVertex)) As List(Of XCAMDLL.XCAMVertex)

        Dim NewXCAMVertexes As List(Of XCAMDLL.XCAMVertex) = Nothing
        Dim NewVertex As XCAMDLL.XCAMVertex = Nothing

        If oVertexes IsNot Nothing Then
            For Each oVertex As OrcadLayoutVertex In oVertexes

                ' VERTEX --- Scale the coordinates and keep the direction of the vertex. ---
                NewVertex = New XCAMDLL.XCAMVertex(oVertex.X / Multiplier,
                                         oVertex.Y / Multiplier, oVertex.Direction)

                ' Lazy creation is what gives the Nothing result for empty input.
                If NewXCAMVertexes Is Nothing Then NewXCAMVertexes = New List(Of XCAMDLL.XCAMVertex)
                NewXCAMVertexes.Add(NewVertex)

            Next
        End If

        Return NewXCAMVertexes

    End Function
#End Region ' General Methods

#Region "Attributes"
    ' --- This function returns a value from a string that matches a certain Layer. ---
    Public Function MapXCAMLayerToOrCADLayer(ByVal Layer As String) As Integer
        ' Integer Nothing is 0, so a layer name that matches no case returns 0.
        Dim LayerValue As Integer = Nothing

        ' Matching is case-insensitive under Option Compare Text, so "top" also maps to 1. The
        ' mapping is many-to-one: KEEPOUT_ALL_LAYERS shares 1 with TOP, and COURTYARD shares 15
        ' with DOCUMENTATION.
        Select Case Layer
            Case "TOP" : LayerValue = 1
            Case "BOTTOM" : LayerValue = 2
            Case "SOLDERMASK TOP" : LayerValue = 5
            Case "SOLDERMASK BOTTOM" : LayerValue = 6
            Case "PASTEMASK TOP" : LayerValue = 7
            Case "PASTEMASK BOTTOM" : LayerValue = 8
            Case "SILKSCREEN TOP" : LayerValue = 9
            Case "SILKSCREEN BOTTOM" : LayerValue = 10
            Case "ASSEMBLY TOP" : LayerValue = 11
            Case "ASSEMBLY BOTTOM" : LayerValue = 12
            Case "DOCUMENTATION" : LayerValue = 15
            Case "KEEPOUT_ALL_LAYERS" : LayerValue = 1
            Case "COURTYARD" : LayerValue = 15
        End Select

        Return LayerValue

    End Function

    ' --- This function receives a numerical value from a specific layer and outputs
    ' a string giving a layer name that matches in XCAM. ---
    Public Function MapOrcadLayerToXCAMLayer(ByVal Layer As OrcadLayer) As String
        ' Stays Nothing for any enum value not listed, so callers get Nothing for unmapped layers.
        Dim LayerName As String = Nothing

        Select Case Layer
            Case OrcadLayer.Top : LayerName = "TOP"
            Case OrcadLayer.Bottom : LayerName = "BOTTOM"
            Case OrcadLayer.SMTop : LayerName = "SOLDERMASK TOP"
            Case OrcadLayer.SMBot : LayerName = "SOLDERMASK BOTTOM"
            Case OrcadLayer.SPTop : LayerName = "PASTEMASK TOP"
            Case OrcadLayer.SPBot : LayerName = "PASTEMASK BOTTOM"
            Case OrcadLayer.SSTop : LayerName = "SILKSCREEN TOP"
            Case OrcadLayer.SSBot : LayerName = "SILKSCREEN BOTTOM"
            Case OrcadLayer.AsyTop : LayerName = "ASSEMBLY TOP"
            Case OrcadLayer.AsyBot : LayerName = "ASSEMBLY BOTTOM"
            ' FabDwg and Documentation both become DOCUMENTATION, and the AssemblyDrawing values
            ' reuse the ASSEMBLY names, so this mapping cannot be reversed uniquely.
            Case OrcadLayer.FabDwg : LayerName = "DOCUMENTATION"
            Case OrcadLayer.Documentation : LayerName = "DOCUMENTATION"
            Case OrcadLayer.Courtyard : LayerName = "COURTYARD"
            Case OrcadLayer.AssemblyDrawingTop : LayerName = "ASSEMBLY TOP"
            Case OrcadLayer.AssemblyDrawingBottom : LayerName = "ASSEMBLY BOTTOM"
        End Select

        Return LayerName

    End Function

    ' DOUBLE --- Standard subroutine to read a double attribute. ---
    Public Sub ReadDoubleAttribute(ByVal Parser As PCBMatrixParser, ByRef MyLine As String, ByVal Tag As String, ByRef Value As Double)
        ' The lazy group captures up to the first ')'. For "(WIDTH 12.5) (X 3)" with Tag "WIDTH",
        ' the capture is "12.5". Tag is placed into the pattern as regex text, and this Regex
        ' match is case-sensitive, unlike the Select Case comparisons.
        Dim Expression As String = "^\(" + Tag + "\s+(.*?)\)"
        Dim RegExMatch As Match = System.Text.RegularExpressions.Regex.Match(MyLine, Expression)
        Dim MyGroup As Group
        Dim MyCaptures As CaptureCollection
        Dim MyCapture As Capture

        ' Unlike the other readers, which leave the value unchanged when their tag is absent, this
        ' reader throws when the tag is not at the start of the line.
        If RegExMatch.Success Then
            MyGroup = RegExMatch.Groups(1)
            MyCaptures = MyGroup.Captures
            MyCapture = MyCaptures(0)

            ' The same pattern is handed to Eat_String so that the whole matched group, including
            ' ')', is consumed before the value is converted.
            Parser.Eat_String(MyLine, Expression)
            ' The value is parsed with the invariant culture's decimal separator.
            Value = Double.Parse(MyCapture.ToString, System.Globalization.CultureInfo.InvariantCulture)
        Else
            Trace.TraceError("Error. Did not match a double attribute")
            ' Throws a bare Exception after logging; the trace message is the only detail
            ' available to the caller.
            Throw New Exception
        End If
    End Sub

    ' STRING --- Reads Attributes with only string values ---

    Public Sub ReadStringAttribute(ByVal Parser As PCBMatrixParser, ByRef MyLine As String, ByVal Tag As String, ByVal Quoted As Boolean, ByRef Value As String)

        ' When the line does not start with "(Tag", nothing is consumed and Value keeps its prior
        ' contents, so optional attributes can be probed in sequence.
        If Parser.StartsWith(MyLine, "^\(" + Tag) Then
            Parser.Eat_String(MyLine, "^\(" + Tag)

            ' Once the tag has been eaten, a missing value or a missing ')' is treated as
            ' malformed input and throws rather than being skipped.
            If Not Parser.ReadString(MyLine, Quoted, Value) Then
                Trace.TraceError("Error. Could not parse string in '" + Tag + "'")
                Throw New Exception
            End If

            If Parser.StartsWith(MyLine, "^\)") Then
                Parser.Eat_String(MyLine, "^\)")
            Else
                Trace.TraceError("Error. Could not find a ')' in '" + Tag + "'")
                Throw New Exception
            End If
        End If

    End Sub

    ' --- Reads Attributes with four string values ---
    Public Sub ReadFourStringAttribute(ByVal Parser As PCBMatrixParser, ByRef MyLine As String, ByVal Tag As String, ByVal Quoted As Boolean, ByRef Value1 As String, ByRef Value2 As String, ByRef Value3 As String, ByRef Value4 As String)

        ' Same probe-then-consume pattern as ReadStringAttribute. All four values are read in
        ' order, and the first one that fails stops the read with an exception.
        If Parser.StartsWith(MyLine, "^\(" + Tag) Then
            Parser.Eat_String(MyLine, "^\(" + Tag)

            If Not Parser.ReadString(MyLine, Quoted, Value1) Then
                Trace.TraceError("Error. Could not parse first value in attribute '" + Tag + "'")
                Throw New Exception
            End If

            If Not Parser.ReadString(MyLine, Quoted, Value2) Then
                Trace.TraceError("Error. Could not parse second value in attribute '" + Tag + "'")
                Throw New Exception
            End If

            If Not Parser.ReadString(MyLine, Quoted, Value3) Then
                Trace.TraceError("Error. Could not parse third value in attribute '" + Tag + "'")
                Throw New Exception
            End If

            If Not Parser.ReadString(MyLine, Quoted, Value4) Then
                Trace.TraceError("Error. Could not parse fourth value in attribute '" + Tag + "'")
                Throw New Exception
            End If

            If Parser.StartsWith(MyLine, "^\)") Then
                Parser.Eat_String(MyLine, "^\)")
            Else
                Trace.TraceError("Error. Could not find a ')' in '" + Tag + "'")
                Throw New Exception
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds on ReadStringAttribute with unquoted reading. If the tag is absent, stringValue stays
    ''' Nothing and Value is left untouched.
    ''' </summary>
    Public Sub ReadIntegerAttribute(ByVal Parser As PCBMatrixParser, ByRef MyLine As String, ByVal Tag As String, ByRef Value As Integer)
        ' Reads Attributes with only integer values

        Dim stringValue As String = Nothing

        ReadStringAttribute(Parser, MyLine, Tag, False, stringValue)

        If stringValue IsNot Nothing Then

            ' CInt throws if the text is not numeric, and a fractional string is rounded to an
            ' integer rather than rejected.
            Value = CInt(stringValue)
        End If
    End Sub

    ''' <summary>
    ''' The two integers are read in X, then Y order from "(Tag x y)". An absent tag leaves both
    ''' unchanged, while a present tag with a missing number or ')' throws.
    ''' </summary>
    Public Sub ReadTwoIntegerAttribute(ByVal Parser As PCBMatrixParser, ByRef MyLine As String, ByVal Tag As String, ByRef ValueX As Integer, ByRef ValueY As Integer)

        If Parser.StartsWith(MyLine, "^\(" + Tag) Then
            Parser.Eat_String(MyLine, "^\(" + Tag)

            If Not Parser.ReadInteger(MyLine, ValueX) Then
                Trace.TraceError("Error. Could not parse X Coord in attribute '" + Tag + "'")
                Throw New Exception
            End If

            If Not Parser.ReadInteger(MyLine, ValueY) Then
                Trace.TraceError("Error. Could not parse Y Coord in attribute '" + Tag + "'")
                Throw New Exception
            End If

            If Parser.StartsWith(MyLine, "^\)") Then
                Parser.Eat_String(MyLine, "^\)")
            Else
                Trace.TraceError("Error. Could not find a ')' in '" + Tag + "'")
                Throw New Exception
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same structure as ReadTwoIntegerAttribute, but reads four integers in order before the
    ''' closing ')'.
    ''' </summary>
    Public Sub ReadFourIntegerAttribute(ByVal Parser As PCBMatrixParser, ByRef MyLine As String, ByVal Tag As String, ByRef Value1 As Integer, ByRef Value2 As Integer, ByRef Value3 As Integer, ByRef Value4 As Integer)

        If Parser.StartsWith(MyLine, "^\(" + Tag) Then
            Parser.Eat_String(MyLine, "^\(" + Tag)

            If Not Parser.ReadInteger(MyLine, Value1) Then
                Trace.TraceError("Error. Could not parse first value in attribute '" + Tag + "'")
                Throw New Exception
            End If

            If Not Parser.ReadInteger(MyLine, Value2) Then
                Trace.TraceError("Error. Could not parse second value in attribute '" + Tag + "'")
                Throw New Exception
            End If

            If Not Parser.ReadInteger(MyLine, Value3) Then
                Trace.TraceError("Error. Could not parse third value in attribute '" + Tag + "'")
                Throw New Exception
            End If

            If Not Parser.ReadInteger(MyLine, Value4) Then
                Trace.TraceError("Error. Could not parse fourth value in attribute '" + Tag + "'")
                Throw New Exception
            End If

            If Parser.StartsWith(MyLine, "^\)") Then
                Parser.Eat_String(MyLine, "^\)")
            Else
                Trace.TraceError("Error. Could not find a ')' in '" + Tag + "'")
                Throw New Exception
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same structure again with five integers. Each value has its own error message, so the trace
    ''' shows which position failed.
    ''' </summary>
    Public Sub ReadFiveIntegerAttribute(ByVal Parser As PCBMatrixParser, ByRef MyLine As String, ByVal Tag As String, ByRef Value1 As Integer, ByRef Value2 As Integer, ByRef Value3 As Integer, ByRef Value4 As Integer, ByRef Value5 As Integer)

        If Parser.StartsWith(MyLine, "^\(" + Tag) Then
            Parser.Eat_String(MyLine, "^\(" + Tag)

            If Not Parser.ReadInteger(MyLine, Value1) Then
                Trace.TraceError("Error. Could not parse first value in attribute '" + Tag + "'")
                Throw New Exception
            End If

            If Not Parser.ReadInteger(MyLine, Value2) Then
                Trace.TraceError("Error. Could not parse second value in attribute '" + Tag + "'")
                Throw New Exception
            End If

            If Not Parser.ReadInteger(MyLine, Value3) Then
                Trace.TraceError("Error. Could not parse third value in attribute '" + Tag + "'")
                Throw New Exception
            End If

            If Not Parser.ReadInteger(MyLine, Value4) Then
                Trace.TraceError("Error. Could not parse fourth value in attribute '" + Tag + "'")
                Throw New Exception
            End If

            If Not Parser.ReadInteger(MyLine, Value5) Then
                Trace.TraceError("Error. Could not parse fifth value in attribute '" + Tag + "'")
                Throw New Exception
            End If

            If Parser.StartsWith(MyLine, "^\)") Then
                Parser.Eat_String(MyLine, "^\)")
            Else
                Trace.TraceError("Error. Could not find a ')' in '" + Tag + "'")
                Throw New Exception
            End If
        End If

    End Sub

    ''' <summary>
    ''' Accepts three forms: "(Tag ON)" gives _On, "(Tag OFF)" gives _Off, and a bare "(Tag)" also
    ''' gives _On. Any other word leaves Value unchanged and then fails the ')' check, which throws.
    ''' </summary>
    Public Sub ReadBooleanAttribute(ByVal Parser As PCBMatrixParser, ByRef MyLine As String, ByVal Tag As String, ByRef Value As OrcadLayoutBoolean)

        If Parser.StartsWith(MyLine, "^\(" + Tag) Then
            Parser.Eat_String(MyLine, "^\(" + Tag)

            If Parser.StartsWith(MyLine, "^ON") Then
                Parser.Eat_String(MyLine, "^ON")
                Value = OrcadLayoutBoolean._On
            ElseIf Parser.StartsWith(MyLine, "^OFF") Then
                Parser.Eat_String(MyLine, "^OFF")
                Value = OrcadLayoutBoolean._Off
            ElseIf Parser.StartsWith(MyLine, "^\)") Then
                ' The ')' is not eaten here; the shared check below consumes it for all three
                ' forms.
                Value = OrcadLayoutBoolean._On
            End If

            If Parser.StartsWith(MyLine, "^\)") Then
                Parser.Eat_String(MyLine, "^\)")
            Else
                Trace.TraceError("Error. Could not find a ')' in '" + Tag + "'")
                Throw New Exception
            End If
        End If

    End Sub
    ''' <summary>
    ''' Writes nothing for None. _On is written as the bare "(Name)" form and any other value as
    ''' "(Name Off)", which ReadBooleanAttribute reads back as the same value. For example, "(LOCK
    ''' Off)" at column 70 has 10 characters, reaching 80, so it wraps and the counter ends at 3 +
    ''' 10 = 13.
    ''' </summary>
    Public Sub WriteBooleanAttribute(ByVal ScriptStream As StreamWriter, ByVal oBoolean As OrcadLayoutBoolean, ByVal Name As String, ByRef CurrentChar As Integer)
        Dim MyString As String

        ' Skipping None means an attribute that was never set is simply not emitted.
        If oBoolean <> OrcadLayoutBoolean.None Then

            If oBoolean = OrcadLayoutBoolean._On Then MyString = "(" & Name & ")" Else MyString = "(" & Name & " Off)"

            CheckCurrentChar(ScriptStream, MyString, CurrentChar)

            CurrentChar += MyString.Length

            ScriptStream.Write(MyString)
        End If

    End Sub
#End Region ' Attributes

#Region "Progress"

    ' Delegate for progress updates - we are on a secondary thread, so this is needed.
    Public Delegate Sub UpdateProgressDelegate(ByVal ProgressBar As ProgressBar, ByVal Total As Integer, ByVal Count As Integer)

    ''' <summary>
    ''' Must run on the thread that owns the control, so it is only reached through
    ''' UpdateProgress_TS. The "/" operator divides as Double, so Count 3 of Total 8 gives 37.5, and
    ''' CInt rounds that to 38.
    ''' </summary>
    Private Sub UpdateProgress(ByVal ProgressBar As ProgressBar, ByVal Total As Integer, ByVal Count As Integer)

        ProgressBar.Value = CInt(100.0# * (Count / Total))


    End Sub

    ' Thread safe version - ensures UI update on UI thread
    Public Sub UpdateProgress_TS(ByVal ProgressBar As ProgressBar, ByVal Total As Integer, ByVal Count As Integer)

        ' A Nothing progress bar lets callers run without a UI; the update is simply skipped.
        If ProgressBar IsNot Nothing Then
            ' Invoke to keep everything synchronous to UI
            Dim Method As UpdateProgressDelegate = AddressOf UpdateProgress
            Dim Params() As Object = {ProgressBar, Total, Count}
            ' Control.Invoke runs UpdateProgress on the control's UI thread and blocks the worker
            ' until that update has finished.
            ProgressBar.Invoke(Method, Params)
        End If


    End Sub

#End Region ' Progress

#End Region ' Methods

End Module
#End Region ' OrCADFunctions
