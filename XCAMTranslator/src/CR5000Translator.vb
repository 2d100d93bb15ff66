' Converts an in-memory XCAM model, or a single XCAM library, into a list of CR5000Library
' objects, and then writes each of them to disk. The conversion overloads add to a ByRef list that
' is created only when needed, so a caller can pass Nothing and gets a list back only when at
' least one library was produced. Translate_CR5000_To_File then runs on that list: it reports
' status, creates each output directory and adds the part counts to NumPartsTranslated.
Imports System.IO
Imports PrilaRo
Imports XCAMDLL
Imports System.Math
Imports ConfigDLL

Public Class CR5000Translator : Inherits Translator
    Public Sub Translate_XCAM_To_CR5000(ByVal xXCAM As XCAMDLL.XCAM, ByRef CR5000 As List(Of CR5000Library), ByVal crOutputConfig As CR5000OutputConfig)

        If xXCAM IsNot Nothing Then
            ' Extract units are switched to millimeters before anything is read, to match the
            ' millimeter units set on every CR5000Library built below. NoRecurse applies the
            ' change to this object only.
            xXCAM.ChangeUnits(PrilaRo.UnitType.Extract, PrilaRo.Units.Millimeters, RecursionType.NoRecurse)
            DisplayStatus_TS(TranslationStatus.ReadingInput)


            If xXCAM.Libraries IsNot Nothing Then
                ' The two grouping modes give different output counts: for two libraries of three
                ' land patterns each, LibraryGenerate yields two CR5000 libraries, and otherwise
                ' six.
                For Each Library As XCAMLibrary In xXCAM.Libraries
                    'If we are generating a Library then add one CR5000 library per XCAM library
                    'otherwise add a library for each land pattern in it
                    If crOutputConfig.LibraryGenerate Then
                        Dim CR5000Library As CR5000Library = New CR5000Library(crOutputConfig)

                        CR5000Library.ReadUnits = PrilaRo.Units.Millimeters
                        CR5000Library.StoreUnits = PrilaRo.Units.Millimeters
                        CR5000Library.ExtractUnits = PrilaRo.Units.Millimeters
                        CR5000Library.LibraryName = Library.Name

                        CR5000Library.Import(Library)

                        If CR5000 Is Nothing Then
                            CR5000 = New List(Of CR5000Library)
                        End If
                        CR5000.Add(CR5000Library)
                    Else
                        Dim LandPattern As XCAMLandPattern
                        Dim CR5000Library As CR5000Library
                        Dim i As Integer
                        ' NumLandPatterns is converted to Integer, and patterns are fetched by
                        ' zero-based index; a count of zero skips the loop.
                        For i = 0 To CInt(Library.NumLandPatterns) - 1
                            LandPattern = Library.FindLandPattern(i)

                            CR5000Library = New CR5000Library(crOutputConfig)

                            CR5000Library.ReadUnits = PrilaRo.Units.Millimeters
                            CR5000Library.StoreUnits = PrilaRo.Units.Millimeters
                            CR5000Library.ExtractUnits = PrilaRo.Units.Millimeters

                            CR5000Library.LibraryName = LandPattern.Name
                            CR5000Library.Import(LandPattern)

                            If CR5000 Is Nothing Then
                                CR5000 = New List(Of CR5000Library)
                            End If
                            CR5000.Add(CR5000Library)
                        Next i
                    End If
                Next Library
            End If


            ' Land patterns held directly on the XCAM model, outside any library, each get their
            ' own CR5000 library whatever LibraryGenerate says.
            If xXCAM.LandPatterns IsNot Nothing Then
                Dim CR5000LibraryLP As CR5000Library
                For Each LandPattern As XCAMLandPattern In xXCAM.LandPatterns
                    CR5000LibraryLP = New CR5000Library(crOutputConfig)

                    CR5000LibraryLP.ReadUnits = PrilaRo.Units.Millimeters
                    CR5000LibraryLP.StoreUnits = PrilaRo.Units.Millimeters
                    CR5000LibraryLP.ExtractUnits = PrilaRo.Units.Millimeters


                    CR5000LibraryLP.LibraryName = LandPattern.Name
                    CR5000LibraryLP.Import(LandPattern)

                    If CR5000 Is Nothing Then
                        CR5000 = New List(Of CR5000Library)
                    End If
                    CR5000.Add(CR5000LibraryLP)
                Next LandPattern

            End If

        End If
    End Sub

    ''' <summary>
    ''' Unlike the model overload, this one neither calls ChangeUnits nor sets any units on the new
    ''' CR5000Library.
    ''' </summary>
    Public Sub Translate_XCAM_To_CR5000(ByVal xLibrary As XCAMDLL.XCAMLibrary, ByRef CR5000 As List(Of CR5000Library), ByVal crOutputConfig As CR5000OutputConfig)

        If xLibrary IsNot Nothing Then
            DisplayStatus_TS(TranslationStatus.ReadingInput)

            'Create a new cr5000 library based on the xcam library
            Dim CR5000LibFromXCAMLib As New CR5000Library(crOutputConfig)
            CR5000LibFromXCAMLib.LibraryName = xLibrary.Name
            CR5000LibFromXCAMLib.Import(xLibrary)
            If CR5000 Is Nothing Then
                CR5000 = New List(Of CR5000Library)
            End If
            CR5000.Add(CR5000LibFromXCAMLib)

        End If

    End Sub

    Public Sub Translate_CR5000_To_File(ByVal CR5000 As List(Of CR5000Library))
        If CR5000 IsNot Nothing Then
            DisplayStatus_TS(TranslationStatus.WritingOutput)


            'Write out every library
            For Each CR5000Lib As CR5000Library In CR5000

                ' Each library carries its own config, so libraries may go to different
                ' directories; a missing directory is created before Write runs.
                If Not Directory.Exists(CR5000Lib.Config.LibraryDirectory) Then
                    Directory.CreateDirectory(CR5000Lib.Config.LibraryDirectory)
                End If
                ' The translator's progress bar is handed to each library just before that library
                ' writes.
                CR5000Lib.ProgressBar = ProgressBar

                CR5000Lib.Write()

                ' NumPartsTranslated is added to rather than reset, so repeated calls keep adding
                ' to the total.
                NumPartsTranslated += CR5000Lib.NumParts

            Next

        End If

    End Sub
End Class
