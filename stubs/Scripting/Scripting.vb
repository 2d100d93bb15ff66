' Stand-in for the Windows Script Runtime (scrrun.dll, ProgId "Scripting.FileSystemObject"), a COM
' library that is not to be had here. It holds only the members the translators call: CreateTextFile
' and OpenTextFile (for appending) on FileSystemObject and Write, WriteLine and Close on TextStream.
' Files are written for real through System.IO, like the script runtime does: ANSI text (or UTF-16
' when asked for Unicode), CRLF line ends.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Global.Scripting

    <ComVisible(True), ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject

        ''' <summary>Creates the file (replacing it when Overwrite is True) and opens it for writing.</summary>
        Public Function CreateTextFile(ByVal FileName As String, Optional ByVal Overwrite As Boolean = True, Optional ByVal Unicode As Boolean = False) As TextStream
            Dim mode As FileMode = If(Overwrite, FileMode.Create, FileMode.CreateNew)
            Return New TextStream(New StreamWriter(New FileStream(FileName, mode, FileAccess.Write), If(Unicode, Encoding.Unicode, Ansi())))
        End Function

        ''' <summary>Opens the file to write at its end; a missing file is created only when Create is True.</summary>
        Public Function OpenTextFile(ByVal FileName As String, ByVal IOMode As IOMode, Optional ByVal Create As Boolean = False, Optional ByVal Format As Tristate = Tristate.TristateFalse) As TextStream
            Dim stream As New FileStream(FileName, If(Create, FileMode.Append, FileMode.Open), FileAccess.Write)
            stream.Seek(0, SeekOrigin.End)
            Return New TextStream(New StreamWriter(stream, Ansi()))
        End Function

        Private Shared Function Ansi() As Encoding
            Return Encoding.GetEncoding(Globalization.CultureInfo.CurrentCulture.TextInfo.ANSICodePage)
        End Function

    End Class

    Public Enum IOMode
        ForAppending = 8
    End Enum

    Public Enum Tristate
        TristateFalse = 0
    End Enum

    <ComVisible(True)>
    Public Class TextStream

        Private ReadOnly _Writer As StreamWriter

        Friend Sub New(ByVal Writer As StreamWriter)
            _Writer = Writer
            _Writer.NewLine = vbCrLf
        End Sub

        Public Sub Write(ByVal Text As String)
            _Writer.Write(Text)
        End Sub

        Public Sub WriteLine(Optional ByVal Text As String = "")
            _Writer.WriteLine(Text)
        End Sub

        Public Sub Close()
            _Writer.Close()
        End Sub

    End Class

End Namespace
