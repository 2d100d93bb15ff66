Imports System.IO
Imports ConfigDLL
Imports PrilaRo

''' <summary>
''' The count box after a library (Builder LP Wizard) on two routes of the translator.
''' </summary>
Partial Public Class TranslatorTests

    ''' <summary>
    ''' The SOT23 to CADSTAR's newer writer: the box counts the one part written.
    ''' </summary>
    <Fact>
    Public Sub CadstarNew_CountsThePartWritten()
        Dim Dir = NewDir("cadstar count")
        WriteXCAMSource(Dir)
        Dim Seen As List(Of String) = Nothing
        Run(Dir, New XCAMInputConfig, "XCAMSource", New CADSTAROutputConfig With {.NewCodeVersion = True}, Seen)
        Assert.Equal({"XCAMTranslator|1 part(s) in library XCAMSource saved to directory:"}, Seen.Select(Function(s) s.Split(vbCr(0), vbLf(0))(0)))
    End Sub

    ''' <summary>
    ''' The SOT23 from an XCAM input folder named relative to the working directory, to PADS,
    ''' through Translate as the progress dialog calls it: the file is read and the part counted.
    ''' </summary>
    <Fact>
    Public Sub XCAMInput_RelativeFolder_IsRead()
        Dim Relative = Path.Combine("TranslatorTests", "relative in")
        If Directory.Exists(Relative) Then Directory.Delete(Relative, True)
        Directory.CreateDirectory(Relative)
        WriteXCAMSource(Relative)
        Dim Config As New LPWizard_Config_File With {.Builder = PCBMBuilder.LPWizard}
        Config.Add_ConfigLibrary("XCAMSource")
        Config.Add_InputFormat(New XCAMInputConfig With {.LibraryDirectory = Relative})
        Config.Add_OutputFormat(New PadsOutputConfig With {.ExportAscii = False, .LibraryDirectory = Path.GetFullPath(Path.Combine(Relative, "out")), .OutputUnits = Units.Millimeters})
        Dim Seen = Dialogs.Run(Sub() Call New XCAMTranslator.UniversalTranslator().Translate(Config))
        Assert.Equal({"XCAMTranslator|1 part(s) in library XCAMSource saved to directory:"}, Seen.Select(Function(s) s.Split(vbCr(0), vbLf(0))(0)))
    End Sub
End Class
