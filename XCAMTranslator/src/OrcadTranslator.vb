' Drives conversions between the XCAM model, OrCADLayoutLibrary objects and .min files, and
' reports status and progress through the inherited DisplayStatus_TS, UpdateProgress_TS and
' ProgressBar. Going from XCAM to files takes two steps: Translate_XCAM_To_Orcad builds the
' library list, then Translate_Orcad_To_File writes it. Going from files to XCAM runs the reverse
' pair, Translate_File_To_Orcad and then Translate_Orcad_To_XCAM.
Option Compare Text
Option Explicit On

Imports PrilaRo


Public Class OrcadTranslator
    Inherits Translator

    ''' <summary>
    ''' Each library gets its own progress run, because TotalParts and the ByRef counter i restart
    ''' for every library, while NumPartsTranslated adds up across libraries. OutputConfig must be
    ''' set on each library, since its LibraryDirectory is created if missing and used as the
    ''' target.
    ''' </summary>
    Public Sub Translate_Orcad_To_File(ByVal Orcad As List(Of OrCADLayoutLibrary))

        Dim i As Integer
        Dim LayoutLibrary As OrCADLayoutLibrary
        Dim TotalParts As Integer

        If Orcad Is Nothing Then Exit Sub
        DisplayStatus_TS(TranslationStatus.WritingOutput)
        UpdateProgress_TS(100, 0)

        For Each LayoutLibrary In Orcad

            TotalParts = LayoutLibrary.NumParts()
            i = 0

            If Not IO.Directory.Exists(LayoutLibrary.OutputConfig.LibraryDirectory) Then
                IO.Directory.CreateDirectory(LayoutLibrary.OutputConfig.LibraryDirectory)
            End If

            LayoutLibrary.Write(LayoutLibrary.OutputConfig.LibraryDirectory, _
                                Me.ProgressBar, TotalParts, i)
            Me.NumPartsTranslated += LayoutLibrary.NumParts

        Next

    End Sub

    ''' <summary>
    ''' One counter i runs through every Import here, so progress covers all land patterns of the
    ''' XCAM against a single total. Libraries are built with no input config and appended to Orcad,
    ''' which is created on first use and otherwise keeps its existing entries.
    ''' </summary>
    Public Sub Translate_XCAM_To_Orcad(ByVal xXCAM As XCAMDLL.XCAM, ByRef Orcad As List(Of OrCADLayoutLibrary), ByVal oOutputConfig As ConfigDLL.OrcadOutputConfig)

        Dim TotalParts As Integer
        Dim i As Integer
        Dim LayoutLibrary As OrCADLayoutLibrary
        Dim XCAMLibrary As XCAMDLL.XCAMLibrary
        Dim OrcadMultipleLibrary As OrCADLayoutLibrary
        Dim MultipleXCAMLibrary As XCAMDLL.XCAMLibrary
        Dim LandPatternItem As XCAMDLL.XCAMLandPattern

        If xXCAM Is Nothing Then Exit Sub

        TotalParts = XCAMDLL.XCAMFunctions.TotalLandPatterns(xXCAM)
        i = 0

        DisplayStatus_TS(TranslationStatus.ReadingInput)
        UpdateProgress_TS(TotalParts, i)

        If Not xXCAM.Libraries Is Nothing Then
            For Each XCAMLibrary In xXCAM.Libraries

                LayoutLibrary = New OrCADLayoutLibrary(Nothing, oOutputConfig)
                LayoutLibrary.LibraryName = XCAMLibrary.Name
                LayoutLibrary.Import(XCAMLibrary, Me.ProgressBar, TotalParts, i)

                If Orcad Is Nothing Then Orcad = New List(Of OrCADLayoutLibrary)
                Orcad.Add(LayoutLibrary)

            Next
        End If

        ' Land patterns outside any library go into one extra library in millimetres. It is named
        ' after the pattern when there is only one, and MultipleLandPatterns otherwise.
        If Not xXCAM.LandPatterns Is Nothing Then

            MultipleXCAMLibrary = New XCAMDLL.XCAMLibrary(PCBFormat.XCAM, Units.Millimeters, Units.Millimeters, Units.Millimeters)

            If xXCAM.LandPatterns.Count = 1 Then
                MultipleXCAMLibrary.Name = xXCAM.LandPatterns(0).Name
                MultipleXCAMLibrary.Add(xXCAM.LandPatterns.Item(0))
            Else
                MultipleXCAMLibrary.Name = "MultipleLandPatterns"
                For Each LandPatternItem In xXCAM.LandPatterns
                    MultipleXCAMLibrary.Add(LandPatternItem)
                Next
            End If

            OrcadMultipleLibrary = New OrCADLayoutLibrary(Nothing, oOutputConfig)
            OrcadMultipleLibrary.LibraryName = MultipleXCAMLibrary.Name
            OrcadMultipleLibrary.Import(MultipleXCAMLibrary, Me.ProgressBar, TotalParts, i)

            If Orcad Is Nothing Then Orcad = New List(Of OrCADLayoutLibrary)
            Orcad.Add(OrcadMultipleLibrary)

        End If

    End Sub

    ''' <summary>
    ''' Export merges the library's min files first. NumPartsTranslated is overwritten here, not
    ''' added to.
    ''' </summary>
    Public Sub Translate_Orcad_To_XCAM(ByVal oLibrary As OrCADLayoutLibrary, ByRef xLibrary As XCAMDLL.XCAMLibrary)

        DisplayStatus_TS(TranslationStatus.ReadingInput)
        UpdateProgress_TS(100, 0)

        xLibrary = oLibrary.Export

        Me.NumPartsTranslated = xLibrary.NumLandPatterns

    End Sub

    ''' <summary>
    ''' Reads from the input config's LibraryDirectory, and Read chooses between the single file
    ''' name and the numbered file names.
    ''' </summary>
    Public Sub Translate_File_To_Orcad(ByVal LibraryName As String, ByRef OrcadLibrary As OrCADLayoutLibrary, _
                                       ByVal iInputConfig As ConfigDLL.OrcadInputConfig)

        DisplayStatus_TS(TranslationStatus.ReadingInput)
        UpdateProgress_TS(100, 0)

        OrcadLibrary = New OrCADLayoutLibrary
        OrcadLibrary.InputConfig = iInputConfig
        OrcadLibrary.Read(iInputConfig.LibraryDirectory, LibraryName, Me.ProgressBar)

    End Sub

End Class
