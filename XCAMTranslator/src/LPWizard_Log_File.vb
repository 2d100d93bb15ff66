Imports System.IO
Imports System
Imports Microsoft.VisualBasic
Imports Scripting
Imports PrilaRo


''' <summary>
''' Holds a log file path and a header string, with Write putting a whole block of text into the
''' file at Filename and the shared BuildFormat returning a banner line for a pair of translation
''' formats.
''' </summary>
Public Class LPWizard_Log_File
        Private _Filename As String
    Private _Header As String

    ''' <summary>
    ''' Write opens this path as given, so a relative path resolves against the process's current
    ''' directory and not against the startup folder.
    ''' </summary>
    Property Filename() As String
        Get
            Filename = _Filename
        End Get
        Set(ByVal Value As String)
            _Filename = Value
        End Set
    End Property

    Property Header() As String
        Get
            Header = _Header
        End Get
        Set(ByVal Value As String)
            _Header = Value
        End Set
    End Property
    '---------------------------------------------------------------------------------------------
    Public Shared Function BuildFormat(ByVal InputFormat As PCBFormat, ByVal OutputFormat As PCBFormat) As String
        ' Starts as Nothing and stays so for any pair not listed below, so for example XCAM to
        ' XCAM, Pads to Pads, or an Eagle input returns Nothing rather than a banner.
        Dim strFormat As String = Nothing


        ' The outer Select picks the source format and the inner one the target, with Orcad
        ' offering five targets and Pads and XCAM four each.
        Select Case InputFormat
            Case PCBFormat.Pads
                Select Case OutputFormat


                    Case PCBFormat.XCAM
                        ' Each banner ends with vbCrLf so that log text can follow directly on the
                        ' next line.
                        strFormat = "PCB Matrix PADS p/d to XCAM Translator V1.1" + vbCrLf

                    Case PCBFormat.Eagle
                        strFormat = "PCB Matrix PADS p/d to Eagle Translator V1.1" + vbCrLf

                    Case PCBFormat.McCad
                        strFormat = "PCB Matrix PADS p/d to McCad Translator V1.1" + vbCrLf

                    Case PCBFormat.Pcad
                        strFormat = "PCB Matrix PADS p/d to PCad Translator V1.1" + vbCrLf

                End Select

           Case PCBFormat.XCAM

                Select Case OutputFormat
                    Case PCBFormat.Pads
                        strFormat = "PCB Matrix XCAM to Pads Translator V1.1" + vbCrLf

                    Case PCBFormat.Eagle
                        strFormat = "PCB Matrix XCAM to Eagle Translator V1.1" + vbCrLf

                    Case PCBFormat.McCad
                        strFormat = "PCB Matrix XCAM to McCad Translator V1.1" + vbCrLf

                    Case PCBFormat.Pcad
                        strFormat = "PCB Matrix XCAM to PCad Translator V1.1" + vbCrLf

                End Select

           Case PCBFormat.Orcad
                Select Case OutputFormat
                    Case PCBFormat.XCAM
                        strFormat = "PCB Matrix Orcad .MIN to XCAM Translator V1.1" + vbCrLf

                    Case PCBFormat.Pads
                        strFormat = "PCB Matrix Orcad .MIN to Pads Translator V1.1" + vbCrLf

                    Case PCBFormat.Eagle
                        strFormat = "PCB Matrix Orcad .MIN to Eagle Translator V1.1" + vbCrLf

                    Case PCBFormat.McCad
                        strFormat = "PCB Matrix Orcad .MIN to McCad Translator V1.1" + vbCrLf

                    Case PCBFormat.Pcad
                        strFormat = "PCB Matrix Orcad .MIN to Pcad Translator V1.1" + vbCrLf

                End Select


        End Select
        ' Assigning to the function name sets the return value, which is the banner chosen above
        ' or Nothing.
        BuildFormat = strFormat
    End Function

    '-----------------------------------------------------------------------------------------
    Public Sub Write(ByVal txtLog As String)
        ' Any exception from opening or writing, such as a missing folder or a file held open
        ' elsewhere, goes to Utilities.ReportExceptionCatched and is not rethrown, so the caller
        ' gets no sign that nothing was written.
        Try
            ' FileMode.Create replaces any existing file, so each call overwrites the previous log
            ' instead of appending to it.
            Dim fs As New FileStream(Filename, FileMode.Create) 'Open file for write


        ' With no encoding argument, StreamWriter writes the text as UTF-8.
        Dim swWriter As New StreamWriter(fs)

        ' Header is not added here; txtLog must already contain any header text.
        swWriter.Write(txtLog)
        ' Closing the writer flushes its buffered text into fs and also closes fs, so the
        ' following fs.Close has nothing left to do.
        swWriter.Close()
        fs.Close()
        Catch ex As Exception
            Utilities.ReportExceptionCatched(ex)
        End Try
    End Sub
    Public Sub New()
        ' Defaults to Write.Log in the application's startup folder until the caller sets
        ' Filename.
        Filename = IO.Path.Combine(Application.StartupPath, "Write.Log")
    End Sub

End Class
