' Accumulates command lines that run a program on a script file and writes them, one per line, to
' the path given to the constructor; nothing reaches disk until Write is called.
Option Compare Text

Public Class AllegroBatchFile

#Region " Global Variables "

    Private BatchFileLines As List(Of String)
    Private Filename As String

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Builds "Program [-orcad] [-nograph] -s script"; for example Program x, AllegroAsOrcad True,
    ''' Graphics False, UpperCase False and script A.SCR give "x -orcad -nograph -s a.scr".
    ''' </summary>
    Public Sub AddScriptExecute(ByVal AllegroAsOrcad As Boolean, ByVal Graphics As Boolean, ByVal Program As String, ByVal ScriptFile As String, ByVal UpperCase As Boolean)
        Dim bLine As String
        bLine = Program
        If AllegroAsOrcad = True Then
            bLine = bLine & " -orcad"
        End If
        If Graphics = False Then
            bLine = bLine & " -nograph"
        End If
        bLine = bLine & " -s "
        If UpperCase = True Then
            ScriptFile = ScriptFile.ToUpper
        Else
            ScriptFile = ScriptFile.ToLower
        End If
        If Program = "pad_designer" Then
            bLine = bLine & """" & ScriptFile & """"
        Else
            bLine = bLine & ScriptFile
        End If
        If BatchFileLines Is Nothing Then BatchFileLines = New List(Of String)
        BatchFileLines.Add(bLine)
    End Sub

    Public Sub Write()
        ' Creates or overwrites the file; with no lines added it is left empty.
        Dim QboutputFile As New IO.StreamWriter(Filename)
        Dim S As String
        S = ""
        If BatchFileLines IsNot Nothing Then
            For Each S In BatchFileLines
                QboutputFile.WriteLine(S)
            Next S
        End If
        QboutputFile.Close()
    End Sub

#End Region

#Region " Constructor "

    Public Sub New(ByVal tFilename As String)
        Filename = tFilename
    End Sub

#End Region

End Class
