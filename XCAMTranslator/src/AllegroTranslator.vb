' Turns a parsed XCAM model into AllegroLibrary objects, built from its libraries first and then
' its top-level land patterns, and later writes them out. Translate_XCAM_To_Allegro must run first
' to fill the list; Translate_Allegro_To_File writes each library in list order and adds its part
' count to NumPartsTranslated.
Option Compare Text
Imports XCAMDLL
Imports ConfigDLL
Imports PrilaRo

Public Class AllegroTranslator : Inherits Translator
#Region "Write"
    ''' <summary>
    ''' Creates a fresh AllegroLibrary that shares the translator's progress bar and imports one
    ''' land pattern into it; a Nothing pattern leaves aAllegro as it was.
    ''' </summary>
    Private Sub Translate_XCAM_To_Allegro(ByVal xLandPattern As XCAMDLL.XCAMLandPattern, _
                                          ByRef aAllegro As AllegroLibrary, _
                                          ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig)
        If Not xLandPattern Is Nothing Then
            aAllegro = New AllegroLibrary(aOutputConfig, ProgressBar)
            aAllegro.Import(xLandPattern, aOutputConfig)
        End If
    End Sub
    Private Sub Translate_XCAM_To_Allegro(ByVal xLibrary As XCAMDLL.XCAMLibrary, _
                                          ByRef aAllegro As AllegroLibrary, _
                                          ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig)
        If Not xLibrary Is Nothing Then
            aAllegro = New AllegroLibrary(aOutputConfig, ProgressBar)
            aAllegro.Import(xLibrary, aOutputConfig)
        End If
    End Sub
    ''' <summary>
    ''' aAllegros is ByRef and created lazily, so it stays Nothing when the model has no libraries
    ''' and no land patterns.
    ''' </summary>
    Public Sub Translate_XCAM_To_Allegro(ByVal xXCAM As XCAMDLL.XCAM, _
                                         ByRef aAllegros As List(Of AllegroLibrary), _
                                         ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig)
        If Not xXCAM Is Nothing Then
            Dim aAllegro As AllegroLibrary = Nothing
            DisplayStatus_TS(TranslationStatus.ReadingInput)
            If Not xXCAM.Libraries Is Nothing Then
                Dim Library As XCAMDLL.XCAMLibrary
                For Each Library In xXCAM.Libraries
                    Translate_XCAM_To_Allegro(Library, aAllegro, aOutputConfig)
                    If aAllegros Is Nothing Then
                        aAllegros = New List(Of AllegroLibrary)
                    End If
                    ' Each library carries the wizard version so that Write can pass it to
                    ' padstacks, shape symbols and parts.
                    aAllegro.WizardVersion = xXCAM.GetWizardVersion
                    aAllegros.Add(aAllegro)
                Next
            End If
            If Not xXCAM.LandPatterns Is Nothing Then
                Dim LandPattern As XCAMDLL.XCAMLandPattern
                For Each LandPattern In xXCAM.LandPatterns
                    Translate_XCAM_To_Allegro(LandPattern, aAllegro, aOutputConfig)
                    If aAllegros Is Nothing Then
                        aAllegros = New List(Of AllegroLibrary)
                    End If
                    aAllegro.WizardVersion = xXCAM.GetWizardVersion
                    aAllegros.Add(aAllegro)
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resets progress to 0 of 100 before writing; each library then drives the bar itself during
    ''' Write.
    ''' </summary>
    Public Sub Translate_Allegro_To_File(ByVal aAllegros As List(Of AllegroLibrary))
        If Not aAllegros Is Nothing Then
            UpdateProgress_TS(100, 0)
            DisplayStatus_TS(TranslationStatus.WritingOutput)
            For Each aAllegro In aAllegros
                aAllegro.Write()
                ' The running count includes parts from every library written so far.
                NumPartsTranslated += aAllegro.NumParts
            Next
        End If
    End Sub
#End Region
End Class
