' Converts XCAM data into EagleLibrary objects and writes each one out as a .scr script file. The
' caller first runs one of the Translate_XCAM_To_Eagle overloads. These call ChangeUnits on the
' source to get inches, build the libraries and append them to a caller-owned list. The caller
' then passes that list to Translate_Eagle_To_File, which writes the files and adds up the part
' counts.
Imports System.IO


Public Class EagleTranslator
    Inherits PrilaRo.Translator
#Region "Divers"
    Public Sub Translate_XCAM_To_Eagle(ByVal xXCAM As XCAMDLL.XCAM, ByRef Eagle As List(Of EagleLibrary), ByVal eOutputConfig As ConfigDLL.EagleOutputConfig)
        If xXCAM IsNot Nothing Then
            ' The script is written on the inch grid that EagleLibrary sets.
            xXCAM.ChangeUnits(PrilaRo.UnitType.Extract, PrilaRo.Units.Inches, RecursionType.Recurse)
            DisplayStatus_TS(PrilaRo.TranslationStatus.TranslatingData)
            ' Libraries are produced only when LibraryGenerate is set, but the land patterns below
            ' are converted regardless of that flag, each into its own library named after the
            ' pattern.
            If xXCAM.Libraries IsNot Nothing AndAlso eOutputConfig.LibraryGenerate Then
                For Each xLib As XCAMDLL.XCAMLibrary In xXCAM.Libraries
                    Dim eaglibrary As New EagleLibrary(eOutputConfig)
                    eaglibrary.LibraryName = xLib.Name
                    eaglibrary.Import(xLib)
                    ' Eagle is ByRef, so when the caller passes Nothing it gets back a new list;
                    ' an existing list is appended to, never cleared.
                    If Eagle Is Nothing Then
                        Eagle = New List(Of EagleLibrary)
                    End If
                    Eagle.Add(eaglibrary)
                Next
            End If
            ''Conversion des patterns
            If xXCAM.LandPatterns IsNot Nothing Then
                For Each xPattern As XCAMDLL.XCAMLandPattern In xXCAM.LandPatterns
                    Dim library As New EagleLibrary(eOutputConfig)
                    library.LibraryName = xPattern.Name
                    library.Import(xPattern)
                    If Eagle Is Nothing Then
                        Eagle = New List(Of EagleLibrary)
                    End If
                    Eagle.Add(library)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' When xLibrary is Nothing or LibraryGenerate is off, nothing is added and Eagle is left as
    ''' passed, possibly still Nothing.
    ''' </summary>
    Public Sub Translate_XCAM_To_Eagle(ByVal xLibrary As XCAMDLL.XCAMLibrary, ByRef Eagle As List(Of EagleLibrary), ByVal eOutputConfig As ConfigDLL.EagleOutputConfig)
        Dim eaglibrary As EagleLibrary
        If xLibrary IsNot Nothing Then
            xLibrary.ChangeUnits(PrilaRo.UnitType.Extract, PrilaRo.Units.Inches, RecursionType.Recurse)
            DisplayStatus_TS(PrilaRo.TranslationStatus.TranslatingData)
            If eOutputConfig.LibraryGenerate Then
                eaglibrary = New EagleLibrary(eOutputConfig)
                eaglibrary.LibraryName = xLibrary.Name
                eaglibrary.Import(xLibrary)
                If Eagle Is Nothing Then
                    Eagle = New List(Of EagleLibrary)
                End If
                Eagle.Add(eaglibrary)
            End If
        End If
    End Sub

#End Region

#Region "Eagle File Production"

    Public Sub Translate_Eagle_To_File(ByVal Eagle As List(Of EagleLibrary))
        If Eagle IsNot Nothing Then
            DisplayStatus_TS(PrilaRo.TranslationStatus.WritingOutput)
            For Each library As EagleLibrary In Eagle
                ' The folder comes from each library's own config, so libraries in one list may go
                ' to different directories.
                If Directory.Exists(library.Config.LibraryDirectory) = False Then
                    Directory.CreateDirectory(library.Config.LibraryDirectory)
                End If
                library.ProgressBar = Me.ProgressBar
                ' Two libraries with the same name and directory write to the same path.
                library.Write(Path.Combine(library.Config.LibraryDirectory, library.LibraryName + ".scr"))
                ' The count accumulates across calls and is not reset here.
                Me.NumPartsTranslated += library.NumParts
            Next
        End If
    End Sub
#End Region
End Class
