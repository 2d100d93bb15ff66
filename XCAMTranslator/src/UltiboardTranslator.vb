' Converts an XCAM model into a list of Ultiboard libraries, one per land pattern, then writes
' each library to its own XML file. Translation descends through three overloads: the whole model
' walks its libraries, each library walks its land patterns by index, and each land pattern
' becomes a new UltiboardLibrary appended to the caller's list. The list is passed ByRef so the
' innermost overload can create it when the caller passes Nothing. Translate_Ultiboard_To_File
' then consumes that list, reporting progress after each write.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Imports XCAMDLL
Imports System.IO
Imports System.Xml
Imports PrilaRo

Public Class UltiboardTranslator
    Inherits PrilaRo.Translator
    '--------------------------------------------------------------------------------------------------------
    Public Sub Translate_XCAM_To_Ultiboard(ByVal xXCAM As XCAM, ByRef Ultiboard As List(Of UltiboardLibrary), ByVal uOutputConfig As ConfigDLL.UltiboardOutputConfig)
        If xXCAM IsNot Nothing Then
            DisplayStatus_TS(TranslationStatus.TranslatingData)
            If xXCAM.Libraries IsNot Nothing Then
                For Each xLibrary As XCAMLibrary In xXCAM.Libraries
                    Translate_XCAM_To_Ultiboard(xLibrary, Ultiboard, uOutputConfig)
                Next
            End If
            If xXCAM.LandPatterns IsNot Nothing Then

            End If
        End If
    End Sub

    '--------------------------------------------------------------------------------------------------------
    Public Sub Translate_XCAM_To_Ultiboard(ByVal xLibrary As XCAMLibrary, ByRef Ultiboard As List(Of UltiboardLibrary), ByVal uOutputConfig As ConfigDLL.UltiboardOutputConfig)
        If (xLibrary IsNot Nothing) AndAlso (xLibrary.NumLandPatterns <> 0) Then
            ' Indexes run from 0 to the count minus one, so a library with 3 land patterns visits
            ' indexes 0, 1 and 2.
            For Index As Integer = 0 To CInt(xLibrary.NumLandPatterns) - 1
                Translate_XCAM_To_Ultiboard(xLibrary.FindLandPattern(Index), Ultiboard, uOutputConfig)
            Next
        End If
    End Sub

    '--------------------------------------------------------------------------------------------------------

    Public Sub Translate_XCAM_To_Ultiboard(ByVal xLandPattern As XCAMLandPattern, ByRef Ultiboard As List(Of UltiboardLibrary), ByVal uOutputConfig As ConfigDLL.UltiboardOutputConfig)
        Dim uLandPattern As UltiboardLibrary
        DisplayStatus_TS(TranslationStatus.TranslatingData)

        uLandPattern = New UltiboardLibrary(uOutputConfig)
        ' The land pattern's name becomes the library name, which later also names the output
        ' file.
        uLandPattern.LibraryName = xLandPattern.Name


        uLandPattern.GenerateDefaultInfo()
        uLandPattern.Import(xLandPattern)
        ' Each library built here holds a single land pattern, so its part count is 1, and the
        ' file writer adds that count to NumPartsTranslated.
        uLandPattern.NumParts = 1
        ' Creating the list on first use is why the list parameter is ByRef.
        If Ultiboard Is Nothing Then Ultiboard = New List(Of UltiboardLibrary)
        Ultiboard.Add(uLandPattern)
    End Sub
    '--------------------------------------------------------------------------------------------------------
    Public Sub Translate_Ultiboard_To_File(ByVal Ultiboard As List(Of UltiboardLibrary))

        If Ultiboard IsNot Nothing Then

            Dim uLibrary As UltiboardLibrary
            Dim CurrentWorkSpaceNumber As Integer
            Dim NumWorkSpaces As Integer
            CurrentWorkSpaceNumber = 0
            NumWorkSpaces = Ultiboard.Count

            DisplayStatus_TS(TranslationStatus.WritingOutput)
            ' Progress is reported as 0 of N before any write, then after each write, so 4
            ' libraries report 0/4, 1/4, 2/4, 3/4 and 4/4.
            UpdateProgress_TS(NumWorkSpaces, CurrentWorkSpaceNumber)
            For Each uLibrary In Ultiboard

                If Not Directory.Exists(uLibrary.Config.LibraryDirectory) Then
                    Directory.CreateDirectory(uLibrary.Config.LibraryDirectory)
                End If
                uLibrary.ProgressBar = ProgressBar
                ' The path is the configured directory plus LibraryName and ".xml", so land
                ' patterns sharing a name map to the same path.
                uLibrary.Write(System.IO.Path.Combine(uLibrary.Config.LibraryDirectory, uLibrary.LibraryName + ".xml"))
                NumPartsTranslated += uLibrary.NumParts
                CurrentWorkSpaceNumber += 1
                UpdateProgress_TS(NumWorkSpaces, CurrentWorkSpaceNumber)
            Next

        End If

    End Sub

End Class
