' Reads and writes the report entries of an Orcad Layout script as parenthesised records.
' OrcadLayoutReport parses one "(Report n ...)" block by consuming text from the front of a shared
' line buffer through a PCBMatrixParser. It writes the same block back out, tracking the output
' column in CurrentChar. OrcadLayoutReportSection keeps the reports in a list, looks one up by
' number and writes them all in list order. Find passes the wanted number to its match predicate
' through a private field, so that field must be set before the list search runs.
Option Compare Text
Imports System
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.IO
Imports XCAMTranslator
Imports Geometry

Public Class OrcadLayoutReport
#Region "Orcad Layout Report Variables"
    Public Property ReportNumber As Integer
    Public Property Output As String
    Public Property ColorSet As String
    Public Property Device As String
    Public Property Comment As String
    Public Property Position1 As String
    Public Property Position2 As String
    Public Property Position3 As String
    Public Property Position4 As String
    Public Property Position5 As String
    Public Property Enabled As OrcadLayoutBoolean
#End Region

#Region "Import Orcad Layout Report information"
    Public Sub GenerateDefaultInfo()

    End Sub
    Public Sub Import()

    End Sub
#End Region

#Region "Read Orcad Layout Report info from CES file"
    ''' <summary>
    ''' MyLine is passed ByRef and shrinks as each token is eaten. Attributes may come in any order,
    ''' and a repeated attribute overwrites the earlier value. Any token the loop does not recognise
    ''' is logged and aborts the read with an exception, as does a missing start tag.
    ''' </summary>
    Public Sub Read(ByVal Parser As PCBMatrixParser, ByRef MyLine As String)
        If Parser.StartsWith(MyLine, "^\(Report") Then
            Parser.Eat_String(MyLine, "^\(Report")
            Dim FinishedReading As Boolean
            ' The report number must follow the tag directly, and the result of ReadInteger is not
            ' checked.
            Parser.ReadInteger(MyLine, ReportNumber)
            FinishedReading = False
            While Not FinishedReading
                If Parser.StartsWith(MyLine, "^\(Output") Then
                    OrCADFunctions.ReadStringAttribute(Parser, MyLine, "Output", True, Output)

                ElseIf Parser.StartsWith(MyLine, "^\(ColorSet") Then
                    OrCADFunctions.ReadStringAttribute(Parser, MyLine, "ColorSet", True, ColorSet)

                ElseIf Parser.StartsWith(MyLine, "^\(Device") Then
                    OrCADFunctions.ReadStringAttribute(Parser, MyLine, "Device", True, Device)

                ElseIf Parser.StartsWith(MyLine, "^\(Comment") Then
                    OrCADFunctions.ReadStringAttribute(Parser, MyLine, "Comment", True, Comment)

                ElseIf Parser.StartsWith(MyLine, "^\(Position") Then
                    ' Position always carries exactly five strings in a fixed order. If any one of
                    ' them fails to parse, the whole read aborts, so a partly filled set of
                    ' positions is never kept.
                    Parser.Eat_String(MyLine, "^\(Position")
                    If Not Parser.ReadString(MyLine, False, Position1) Then
                        Trace.TraceError("Error. Could not parse string in 'Position'")
                        Throw New System.Exception
                    End If
                    If Not Parser.ReadString(MyLine, False, Position2) Then
                        Trace.TraceError("Error. Could not parse string in 'Position'")
                        Throw New System.Exception
                    End If
                    If Not Parser.ReadString(MyLine, False, Position3) Then
                        Trace.TraceError("Error. Could not parse string in 'Position'")
                        Throw New System.Exception
                    End If
                    If Not Parser.ReadString(MyLine, False, Position4) Then
                        Trace.TraceError("Error. Could not parse string in 'Position'")
                        Throw New System.Exception
                    End If
                    If Not Parser.ReadString(MyLine, False, Position5) Then
                        Trace.TraceError("Error. Could not parse string in 'Position'")
                        Throw New System.Exception
                    End If
                    ' This branch consumes its own closing parenthesis, so a ")" reached at the
                    ' top of the loop belongs to the Report block itself.
                    Parser.Eat_String(MyLine, "^\)")

                ElseIf Parser.StartsWith(MyLine, "^\(Enabled") Then
                    OrCADFunctions.ReadBooleanAttribute(Parser, MyLine, "Enabled", Enabled)

                ElseIf Parser.StartsWith(MyLine, "^\)") Then
                    Parser.Eat_String(MyLine, "^\)")
                    FinishedReading = True

                Else
                    Trace.TraceError("Error. Could not parse line:" & MyLine)
                    Throw New System.Exception
                End If
            End While
        Else
            Trace.TraceError("Error. Could not locate (THRU start tag")
            Throw New System.Exception
        End If
    End Sub
#End Region

#Region "Write Orcad Layout Report info from TKY file"
    ''' <summary>
    ''' CurrentChar carries the running column across calls. Each fragment is handed to
    ''' CheckCurrentChar with the column as it stands before the fragment, and only then is its
    ''' length added. For example, "(Report 3" takes the column from 0 to 9.
    ''' </summary>
    Public Sub Write(ByVal ScriptStream As StreamWriter, ByRef CurrentChar As Integer)
        Dim Text As String

        Text = "(Report " & ReportNumber
        OrCADFunctions.CheckCurrentChar(ScriptStream, Text, CurrentChar)
        CurrentChar += Text.Length
        ScriptStream.Write(Text)

        ' A field that is Nothing is left out entirely, while an empty string still writes (Output
        ' "").
        If Output IsNot Nothing Then
            Text = "(Output """ & Output & """)"
            OrCADFunctions.CheckCurrentChar(ScriptStream, Text, CurrentChar)
            CurrentChar += Text.Length
            ScriptStream.Write(Text)
        End If

        If ColorSet IsNot Nothing Then
            Text = "(ColorSet """ & ColorSet & """)"
            OrCADFunctions.CheckCurrentChar(ScriptStream, Text, CurrentChar)
            CurrentChar += Text.Length
            ScriptStream.Write(Text)
        End If

        If Device IsNot Nothing Then
            Text = "(Device """ & Device & """)"
            OrCADFunctions.CheckCurrentChar(ScriptStream, Text, CurrentChar)
            CurrentChar += Text.Length
            ScriptStream.Write(Text)
        End If

        If Comment IsNot Nothing Then
            Text = "(Comment """ & Comment & """)"
            OrCADFunctions.CheckCurrentChar(ScriptStream, Text, CurrentChar)
            CurrentChar += Text.Length
            ScriptStream.Write(Text)
        End If

        ' If any position is set, all five are written. A Nothing position concatenates as an
        ' empty string, so Position1 "A" with the rest unset gives "(Position A    )", which is 16
        ' characters.
        If (Position1 IsNot Nothing) Or _
            (Position2 IsNot Nothing) Or _
            (Position3 IsNot Nothing) Or _
            (Position4 IsNot Nothing) Or _
            (Position5 IsNot Nothing) Then
            Text = "(Position " & Position1 & " " & Position2 & " " & Position3 & " " & Position4 & " " & Position5 & ")"
            OrCADFunctions.CheckCurrentChar(ScriptStream, Text, CurrentChar)
            CurrentChar += Text.Length
            ScriptStream.Write(Text)
        End If

        OrCADFunctions.WriteBooleanAttribute(ScriptStream, Enabled, "Enabled", CurrentChar)

        ' The closing parenthesis ends the output line, which is why the column is reset to 0
        ' next.
        ScriptStream.WriteLine(")")

        CurrentChar = 0
    End Sub
#End Region

#Region "New"
    ''' <summary>
    ''' Copies every field from the given report into the new one.
    ''' </summary>
    Public Sub New(ByVal Report As OrcadLayoutReport)
        ReportNumber = Report.ReportNumber
        Output = Report.Output
        ColorSet = Report.ColorSet
        Device = Report.Device
        Comment = Report.Comment
        Position1 = Report.Position1
        Position2 = Report.Position2
        Position3 = Report.Position3
        Position4 = Report.Position4
        Position5 = Report.Position5
        Enabled = Report.Enabled
    End Sub
    ''' <summary>
    ''' Leaves every string Nothing, so Write emits only the Report tag, the Enabled attribute and
    ''' the closing parenthesis.
    ''' </summary>
    Public Sub New()

    End Sub
#End Region
End Class
Public Class OrcadLayoutReportSection
#Region "Orcad Layout Report Variables"
    ''' <summary>
    ''' The list is Nothing until the first Add, and Find and Write both treat Nothing as empty.
    ''' </summary>
    Public Property Reports As List(Of OrcadLayoutReport)
    Private CurrentReportNumber As Integer
    ''' <summary>
    ''' Holds the number Find is looking for, as text, for ReportNumberMatch to read. It holds a
    ''' usable value only after Find has set it.
    ''' </summary>
    Private ReportNumber As String = ""
#End Region

#Region "Add Report"
    ''' <summary>
    ''' Duplicates are not checked, so two reports may share a number.
    ''' </summary>
    Public Sub Add(ByVal Report As OrcadLayoutReport)
        If Reports Is Nothing Then
            Reports = New List(Of OrcadLayoutReport)
        End If
        Reports.Add(Report)
    End Sub
#End Region

#Region "Locate Report Functions"
    ''' <summary>
    ''' Converts the stored text back with CInt on every comparison.
    ''' </summary>
    Private Function ReportNumberMatch(ByVal Report As OrcadLayoutReport) As Boolean
        ReportNumberMatch = False
        If (Report.ReportNumber = CInt(ReportNumber)) Then
            ReportNumberMatch = True
        End If
    End Function
    ''' <summary>
    ''' Returns the first report in list order with the given number. It returns Nothing when the
    ''' list is absent or nothing matches, so a later duplicate can never be found.
    ''' </summary>
    Public Function Find(ByVal tReportNumber As Integer) As OrcadLayoutReport
        Find = Nothing
        If Reports IsNot Nothing Then
            ReportNumber = CStr(tReportNumber)
            Find = Reports.Find(AddressOf ReportNumberMatch)
        End If
    End Function
#End Region

#Region "Import XCAM information"
    Public Sub GenerateDefaultInfo()
        CurrentReportNumber = 1
    End Sub
    Public Sub Import()

    End Sub
#End Region

#Region "Write Orcad Layout Report info from TKY file"
    ''' <summary>
    ''' Each report writes its own line and resets CurrentChar to 0, so every record starts at
    ''' column 0. Nothing is written when the list is Nothing.
    ''' </summary>
    Public Sub Write(ByVal ScriptStream As StreamWriter, ByRef CurrentUID As Integer, ByRef CurrentChar As Integer)
        If Reports IsNot Nothing Then
            Dim Report As OrcadLayoutReport
            For Each Report In Reports
                Report.Write(ScriptStream, CurrentChar)
            Next
        End If
    End Sub
#End Region
End Class
