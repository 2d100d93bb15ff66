Imports System.IO
Imports ConfigDLL

Public Class ConfigDLLTests
    <Fact>
    Public Sub DefaultConfig_IsWrittenAndReadBack()
        ' The first test writes the generated defaults to a file and checks that a fresh object
        ' reading that file sees the same builder, extract formats and output format versions.
        Dim Config As New LPWizard_Config_File
        Config.GenerateDefaultInfo()
        Dim File As String = Path.Combine(Path.GetTempPath(), "ConfigDLLTests.Config")
        Config.Write(File)

        Dim Back As New LPWizard_Config_File
        ' Read returns a Boolean, and it must be True before any of the read-back values are
        ' checked.
        Assert.True(Back.Read(File))
        Assert.Equal(PCBMBuilder.LPWizard, Back.Builder)
        Assert.Equal(Config.ExtractFormats(), Back.ExtractFormats())
        Assert.Contains(PrilaRo.PCBFormat.CADSTAR, Back.ExtractFormats())
        Dim Versions = Back.OutputFormats.OutputFormats.OfType(Of PadsOutputConfig)().Select(Function(p) p.Version).ToList()
        ' The 14 PADS versions are the count that GenerateDefaultInfo leaves in the defaults; the
        ' default also ends its PCad entries with PcadLight2005.
        Assert.Equal(14, Versions.Count)
        Assert.Contains(PrilaRo.PadsVersion.PowerPCB_VX_2, Versions)
        Assert.Equal(PrilaRo.PcadVersion.PcadLight2005, Back.OutputFormats.OutputFormats.OfType(Of PCadOutputConfig)().Last().Version)
    End Sub

    ''' <summary>The wizard's PADS bottom paste mask layer (WizIO: NumUDPadsPMB) goes to the translator through this file.</summary>
    <Fact>
    Public Sub PadsBottomPasteMaskLayer_IsWrittenAndReadBack()
        Dim Config As New LPWizard_Config_File
        ' Only one output format is added, so Single() below finds exactly that PADS entry.
        Config.Add_OutputFormat(New PadsOutputConfig With {.usrLayerNamePmaskb = "30"})
        ' This file name differs from the first test's, so the two tests never read each other's
        ' file.
        Dim File As String = Path.Combine(Path.GetTempPath(), "ConfigDLLTests.Pmaskb.Config")
        Config.Write(File)

        Dim Back As New LPWizard_Config_File
        Assert.True(Back.Read(File))
        Assert.Equal("30", Back.OutputFormats.OutputFormats.OfType(Of PadsOutputConfig)().Single().usrLayerNamePmaskb)
    End Sub
End Class
