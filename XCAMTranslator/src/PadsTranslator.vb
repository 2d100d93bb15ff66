' Reads a PADS library from its paired ".p" and ".d" files, one part at a time, turns each part
' into a PadsLibraryPart and adds it to the caller's library. Progress is reported for each part,
' oversized pads are removed after reading ends, and the last read code becomes the process exit
' code.
Option Compare Text

Imports System.IO

Friend Class PadsTranslator
    Inherits PrilaRo.Translator

#Region " Read PADS Data "

    Public Sub Translate_File_To_PadsLibrary(ByVal LibraryName As String, _
                                       ByVal pInputConfig As ConfigDLL.PadsInputConfig, _
                                       ByRef pLibrary As PadsLibrary, _
                                       ByVal Version As PrilaRo.PadsVersion)
        Dim pPartData As PartData
        Dim intRet As Integer
        Dim strPCBFileName, strPadsFileName As String
        Dim pXCAMLibrary As XCAMDLL.XCAMLibrary = Nothing
        Dim lngTotalParts As Integer

        Dim lngPartCount As Integer = 1

        strPadsFileName = Path.Combine(pInputConfig.LibraryDirectory, LibraryName & ".p")
        strPCBFileName = Path.Combine(pInputConfig.LibraryDirectory, LibraryName & ".d")
        pPartData = New PartData(strPCBFileName, strPadsFileName, pInputConfig.LibraryDirectory)
        Try

        DisplayStatus_TS(PrilaRo.TranslationStatus.ReadingInput)

        intRet = CDbl(pPartData.Read())

        lngTotalParts = CInt(pPartData.NumberOfParts)
        UpdateProgress_TS(lngTotalParts, lngPartCount)

        ' And binds tighter than Or, so this reads (not -1 and not 99) or 10; a read returning 99
        ' ends the loop.
        While Not intRet = -1 And Not intRet = 99 Or intRet = 10
            Dim pPadsData As PadsLibraryPart = Nothing
            pPadsData = New PadsLibraryPart(Version, False)

            pPadsData.Import(pPartData)

            ' The library is created only when the first part arrives; with no parts, pLibrary
            ' stays as passed.
            If pLibrary Is Nothing Then
                pLibrary = New PadsLibrary(0, False, LibraryName)
            End If

            pLibrary.Add(pPadsData)
            UpdateProgress_TS(lngTotalParts, lngPartCount)
            intRet = CDbl(pPartData.Read())
            lngPartCount = lngPartCount + 1
        End While

        If pLibrary IsNot Nothing Then
            pLibrary.RemoveOversizedPads()
        End If


        ' When the loop ends normally, this is -1 or 99.
        Environment.ExitCode = intRet

        Finally
            ' The part data is disposed even when reading throws.
            pPartData.Dispose()
        End Try

    End Sub


#End Region

End Class
