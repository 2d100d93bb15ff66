' Holds one library as a list of OrcadLayoutMinFile objects and moves it between an XCAMLibrary
' and .min files on disk. Import loads the XCAM parts into one min file. If that file passes an
' obstacle, text, thru or symbol limit, Import spreads its parts over several min files and copies
' each pin's thru into the file that holds the part. Read and Write use the same file names: one
' file is Name.min, and several are Name_1.min, Name_2.min and so on. Export merges all files into
' the first one before exporting it.
Option Compare Text
Option Explicit On

Imports System.IO

Imports XCAMDLL
Imports PrilaRo


Public Class OrCADLayoutLibrary

    Property LibraryName As String
    Property InputConfig As ConfigDLL.OrcadInputConfig
    Property OutputConfig As ConfigDLL.OrcadOutputConfig
    ''' <summary>
    ''' Stays Nothing until Add first runs; until then NumParts, Export and Write treat the library
    ''' as empty.
    ''' </summary>
    Property MinFiles As List(Of OrcadLayoutMinFile)

    Public Sub Add(ByVal MinFile As OrcadLayoutMinFile)

        If MinFiles Is Nothing Then MinFiles = New List(Of OrcadLayoutMinFile)
        MinFiles.Add(MinFile)

    End Sub

    ''' <summary>
    ''' Sums Parts.Count over the files and skips any file whose Parts is Nothing; the result is 0
    ''' when there are no files.
    ''' </summary>
    Public Function NumParts() As Integer

        NumParts = 0
        If MinFiles Is Nothing Then Exit Function

        For Each MinFile In MinFiles

            If Not MinFile.Parts Is Nothing Then
                NumParts += MinFile.Parts.Count
            End If

        Next

    End Function

    ''' <summary>
    ''' Needs at least one file. i never moves past 1: each pass moves that file's parts into the
    ''' first file and removes it, so the next file slides into index 1, and the loop ends once only
    ''' the first file remains. CalculateCurrents runs on the first file before the merged parts
    ''' arrive.
    ''' </summary>
    Private Sub MergeMinFiles()

        Dim i As Integer = 0
        Dim MainFile As OrcadLayoutMinFile
        Dim MinFileToMerge As OrcadLayoutMinFile

        MainFile = MinFiles.Item(i)
        MainFile.CalculateCurrents()
        i += 1

        While i < MinFiles.Count

            MinFileToMerge = MinFiles.Item(i)

            If Not MinFileToMerge.Parts Is Nothing Then
                For Each Part In MinFileToMerge.Parts
                    MainFile.Add(Part)
                Next
            End If

            MinFiles.Remove(MinFileToMerge)

        End While

    End Sub

    Public Sub Import(ByVal xLibrary As XCAMLibrary, ByVal ProgressBar As System.Windows.Forms.ProgressBar, _
                      ByVal TotalParts As Integer, ByRef PartIndex As Integer)

        Dim MinFile As New OrcadLayoutMinFile
        Dim MinFileCopy As OrcadLayoutMinFile
        Dim OrcadLayoutThru As OrcadLayoutThru
        Dim FoundThru As Boolean
        Dim Pin As OrcadLayoutPin
        Dim i As Integer

        MinFile.GenerateDefaultInfo()
        MinFile.Import(xLibrary, ProgressBar, TotalParts, PartIndex)

        ' Each file may hold at most 32000 obstacles, 32000 text items, 1000 thrus and 7500
        ' symbols; a file within all of these limits is added as imported.
        If (MinFile.NumObstacles > 32000 Or MinFile.NumText > 32000 Or MinFile.NumThru > 1000 Or _
            MinFile.NumSymbols > 7500) Then

            MinFileCopy = New OrcadLayoutMinFile
            MinFileCopy.GenerateDefaultInfo()

            If Not MinFile.Parts Is Nothing Then

                For Each Part In MinFile.Parts

                    ' Closes the current file when this part would push it over a limit. Thrus are
                    ' counted as a fixed 15 per part: a file holding 986 gives 986 + 15 = 1001 >
                    ' 1000, so a new file starts.
                    If (MinFileCopy.NumObstacles + Part.NumObstacles > 32000 Or _
                         MinFileCopy.NumText + Part.NumText > 32000 Or MinFileCopy.NumThru + 15 > 1000 Or _
                         MinFileCopy.NumSymbols + Part.NumSymbols > 7500) Then

                        Add(MinFileCopy)
                        MinFileCopy = New OrcadLayoutMinFile
                        MinFileCopy.GenerateDefaultInfo()

                    End If

                    ' While MinFiles is still Nothing, that is, before the first file is added,
                    ' the pins of parts in that first file keep the Thru they were imported with.
                    If Not MinFiles Is Nothing Then

                        If Not Part.Symbol Is Nothing Then
                            If Not Part.Symbol.Pins Is Nothing Then

                                For Each Pin In Part.Symbol.Pins
                                    ' A thru with the same N1 already in the current file is
                                    ' shared. Otherwise the files already added are searched in
                                    ' order, and the first match is copied into this file, so each
                                    ' file carries its own thru definitions. With no match
                                    ' anywhere the pin keeps its Thru.
                                    OrcadLayoutThru = MinFileCopy.ThruSection.Find(Pin.Thru.N1)
                                    If OrcadLayoutThru Is Nothing Then

                                        i = 0
                                        FoundThru = False

                                        While i <> MinFiles.Count And Not FoundThru

                                            With MinFiles.Item(i)
                                                If Not .ThruSection Is Nothing Then

                                                    OrcadLayoutThru = .ThruSection.Find(Pin.Thru.N1)

                                                    If Not OrcadLayoutThru Is Nothing Then
                                                        Pin.Thru = New OrcadLayoutThru(OrcadLayoutThru)
                                                        MinFileCopy.ThruSection.Add(Pin.Thru)
                                                        FoundThru = True
                                                    End If

                                                End If
                                            End With

                                            i += 1

                                        End While

                                    Else
                                        Pin.Thru = OrcadLayoutThru
                                    End If
                                Next

                            End If
                        End If

                    End If

                    'add the part to the current minfile section
                    MinFileCopy.Add(Part)

                Next
                ' Adds the last file, which the loop never closed.
                Add(MinFileCopy)

            End If

        Else
            Add(MinFile)
        End If

    End Sub

    ''' <summary>
    ''' Returns Nothing when the library has no files. The merge changes the library itself and
    ''' leaves one file in MinFiles.
    ''' </summary>
    Public Function Export() As XCAMLibrary

        If MinFiles Is Nothing Then Exit Function
        If MinFiles.Count > 1 Then MergeMinFiles()

        With MinFiles.Item(0)

            Export = .Export()
            Export.Name = Me.LibraryName

        End With

    End Function

    ''' <summary>
    ''' Name.min takes priority. Only when it is missing are Name_1.min, Name_2.min and so on read,
    ''' stopping at the first missing number. If no file is found, MinFiles stays Nothing, but
    ''' LibraryName is still set.
    ''' </summary>
    Public Sub Read(ByVal Directory As String, ByVal LibraryName As String, ByVal ProgressBar As System.Windows.Forms.ProgressBar)

        Dim MinFile As OrcadLayoutMinFile
        Dim MinFileName As String
        Dim i As Integer
        Dim FileExists As Boolean

        MinFileName = Path.Combine(Directory, LibraryName & ".min")

        If Not File.Exists(MinFileName) Then

            FileExists = True
            i = 1

            While FileExists

                MinFileName = Path.Combine(Directory, LibraryName & "_" & i & ".min")

                If File.Exists(MinFileName) Then

                    MinFile = New OrcadLayoutMinFile
                    MinFile.Read(MinFileName, ProgressBar)
                    Add(MinFile)

                Else
                    FileExists = False
                End If

                i += 1

            End While

        Else

            MinFile = New OrcadLayoutMinFile
            MinFile.Read(MinFileName, ProgressBar)
            Add(MinFile)

        End If

        Me.LibraryName = LibraryName

    End Sub

    Public Sub Write(ByVal Directory As String, ByVal ProgressBar As System.Windows.Forms.ProgressBar, _
                     ByVal TotalParts As Integer, ByRef PartIndex As Integer)

        Dim i As Integer

        If MinFiles Is Nothing Then Exit Sub

        If MinFiles.Count = 1 Then

            Me.MinFiles.Item(0).Write(Path.Combine(Directory, LibraryName & ".min"), ProgressBar, _
                                      TotalParts, PartIndex)

        Else

            i = 1

            For Each MinFile In MinFiles

                MinFile.Write(Path.Combine(Directory, LibraryName & "_" & i & ".min"), ProgressBar, _
                              TotalParts, PartIndex)

                i += 1

            Next

        End If

    End Sub

    Public Sub New(ByVal InputConfigFormat As ConfigDLL.OrcadInputConfig, ByVal OutputConfigFormat As ConfigDLL.OrcadOutputConfig)

        InputConfig = InputConfigFormat
        OutputConfig = OutputConfigFormat

    End Sub

    Public Sub New()

    End Sub

    Public Sub Dispose()

    End Sub

End Class
