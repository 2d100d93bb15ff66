Option Explicit On

#Region "Imports Statements"
Imports PrilaRo
Imports ConfigDLL
Imports System
Imports System.IO
Imports Geometry
#End Region

' ****************************************************
' Class Name: XCAMTrans
' Version: 1.0.4
' Date Last Modified: 2/18/2005
' Description:  This class translates IPC-2511-A XML to other formats,
'               and vice versa.

' Revision History:
' 1.0.0 - 12/30/2004 - Added routines to read XCAM files.

'*************************************************************************/
Public Class XCAMTrans
    Inherits Translator

    ' *****************
    ' Purpose: This subroutine translates IPC-2511-A XML to other formats.

    ' Accepts: 2 arguments.
    '	xLibrary - IPC-2511-A XML Library.
    ' xOutputConfig - Contains a configuration to output translated data.

    ' Returns: Nothing.

    ' Dependencies: None.

    ' Revision History:
    ' 1.0.0 - 1/23/2005 - Subroutine created.

    ' *************/
    Public Sub Translate_XCAM_To_File(ByVal xLibrary As XCAMLibrary, ByVal xOutputConfig As XCAMOutputConfig)

        Dim xXCAM As XCAM
        Dim count As Integer = 0
        Dim NumFiles As Integer
        Dim xLandPattern As XCAMLandPattern

        If Not xLibrary Is Nothing Then

            ' CreateDirectory also creates any missing parent folders.
            If Not System.IO.Directory.Exists(xOutputConfig.LibraryDirectory) Then
                System.IO.Directory.CreateDirectory(xOutputConfig.LibraryDirectory)
            End If

            DisplayStatus_TS(TranslationStatus.TranslatingData)

            ' LibraryGenerate writes the whole library to one file named after the library.
            ' Otherwise each land pattern goes to its own file named after the pattern, so two
            ' patterns with the same name write to the same file and the later one replaces
            ' the earlier.
            If xOutputConfig.LibraryGenerate Then
                xXCAM = New XCAM
                xXCAM.ProgressBar = ProgressBar
                xXCAM.Add(xLibrary)
                xXCAM.Write(Path.Combine(xOutputConfig.LibraryDirectory, xLibrary.Name & ".XML"))
            Else

                If Not xLibrary Is Nothing Then
                    NumFiles = xLibrary.NumLandPatterns
                    UpdateProgress_TS(NumFiles, count)
                    ' Progress is reported against NumFiles, once before the loop and once per
                    ' land pattern.
                    For i As Integer = 0 To NumFiles - 1
                        xLandPattern = xLibrary.FindLandPattern(i)
                        xXCAM = New XCAM
                        xXCAM.Add(xLandPattern)
                        xXCAM.Write(Path.Combine(xOutputConfig.LibraryDirectory, xLandPattern.Name & ".XML"))
                        count += 1
                        UpdateProgress_TS(NumFiles, count)
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces the caller's xXCAM through ByRef with a new object read from LibraryName plus
    ''' ".XML" in the input directory. With no input config the caller's reference is left
    ''' unchanged.
    ''' </summary>
    Sub Translate_File_To_XCAM(ByVal LibraryName As String, ByVal xInputConfig As XCAMInputConfig, ByRef xXCAM As XCAM)

        If Not xInputConfig Is Nothing Then
            xXCAM = New XCAM
            xXCAM.ProgressBar = ProgressBar
            DisplayStatus_TS(PrilaRo.TranslationStatus.ReadingInput)
            xXCAM.Read(Path.Combine(xInputConfig.LibraryDirectory, LibraryName & ".XML"))
        End If
    End Sub
End Class
