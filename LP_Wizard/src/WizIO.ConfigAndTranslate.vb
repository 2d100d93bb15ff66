' Turns the wizard's form settings into a translation configuration and then runs the translation.
' GenerateConfigFile maps the document unit and the selected target CAD tool's controls onto one
' XCAM input format and at most one output format. It then writes Default.Config into the program
' directory. Translate checks that XCAMSource.XML exists and passes that same config name to the
' XCAM translator, so the config must be generated first. AutoImport hands the PADS settings to a
' separate importer, and Save2Xcam replaces a target file by renaming a source file onto it,
' logging each step in License.strLog.
Imports LP_Wizard.Globals
Imports ConfigDLL
Imports PrilaRo

Partial Public Class WizIO
    Inherits System.Windows.Forms.Form

#Region "Pads variables"
#End Region





#Region "configuration"
    ''' <summary>
    ''' Builds and writes the config. It returns True only when every step inside the Try finishes;
    ''' any exception, such as from a version lookup or the write, is traced and yields False. As a
    ''' side effect, the shared field xLibDir is overwritten with the chosen output library
    ''' directory.
    ''' </summary>
    Private Function GenerateConfigFile() As Boolean

        Dim newConfig As New LPWizard_Config_File
        Dim XCAM As New XCAMInputConfig
        Dim ExpeditionOutput As ExpeditionOutputConfig
        Dim AllegroOutput As AllegroOutputConfig
        Dim PadsOutput As PadsOutputConfig
        Dim PadsAsciiOutput As PadsOutputConfig


        Dim BoardStationOutput As BoardStationOutputConfig
        Dim OutputGoal As New OutputFormatConfig
        Dim Loc As String

        Dim RtnVal As Boolean = False
        ' Maps the document unit onto the output unit once, so every output branch can copy it.
        ' Micrometers, Inches and Mils map directly; any other value, millimeters included, falls
        ' back to Millimeters.
        Select Case thisDoc.Unit
            Case iUnit.Micrometers
                OutputGoal.OutputUnits = Units.Microns
            Case iUnit.Inches
                OutputGoal.OutputUnits = Units.Inches
            Case iUnit.Mils
                OutputGoal.OutputUnits = Units.Mils
            Case Else
                OutputGoal.OutputUnits = Units.Millimeters
        End Select
        Try
            '------------------------------------
            'Configure Input Format
            '------------------------------------
            newConfig.Add_ConfigLibrary("XCAMSource")
            XCAM.LibraryDirectory = Globals.PgmDir
            newConfig.Builder = PCBMBuilder.LPWizard
            newConfig.Add_InputFormat(XCAM)
            '------------------------------------
            'Configure Output Format
            '------------------------------------
            Select Case WizOut.TargetSys
                Case DfltPref.Wzrd.CadTool.Allegro.Name
                    AllegroOutput = New AllegroOutputConfig
                    AllegroOutput.OutputUnits = OutputGoal.OutputUnits
                    ' The version is picked by combo box position, so the order of AllegroVersions
                    ' has to match the order of the combo box items.
                    AllegroOutput.Version = DfltPref.Wzrd.CadTool.Allegro.AllegroVersions(CboBxAllVer.SelectedIndex)
                    AllegroOutput.AllegroAsOrcad = False
                    ' The checkbox is inverted: checking it turns UpperCase off.
                    AllegroOutput.UpperCase = Not ChkBxAllFileCase.Checked
                    AllegroOutput.AllegroImport = ChkBxAllRunBat.Checked
                    AllegroOutput.AllegroGraphics = True
                    AllegroOutput.DirectoryStructure = False
                    AllegroOutput.LibraryGenerate = False
                    AllegroOutput.NewCodeVersion = PCBVariables.NewAllegroVersion  'extended layers break backwards compatibility
                    Loc = TxtBxAllScrFileDir.Text
                    ' Output in the older code version goes to a sibling folder. For example,
                    ' directory Out becomes Out_old, and in single-part mode with a part named P1
                    ' the library directory becomes Out_old\P1.
                    If AllegroOutput.NewCodeVersion = False Then
                        Loc &= "_old"
                    End If

                    ' In single-part mode the library folder is named after the part; otherwise it
                    ' is named after the library.
                    If MultiPtOpt.PartInSingleMode = True Then
                        xLibDir = System.IO.Path.Combine(Loc, TxtBxLPName.Text)
                    Else
                        xLibDir = System.IO.Path.Combine(Loc, TxtBxLibName.Text)
                    End If

                    'Layer names
                    AllegroOutput.usrLayerNameSmask = TxtBxAllSMT.Text
                    AllegroOutput.usrLayerNameSmaskb = TxtBxAllSMB.Text
                    AllegroOutput.usrLayerNamePmask = TxtBxAllPMT.Text
                    AllegroOutput.usrLayerNameSilk = TxtBxAllSST.Text
                    AllegroOutput.usrLayerNameAssy = TxtBxAllADT.Text
                    AllegroOutput.usrLayerNameCY = TxtBxAllCY.Text
                    AllegroOutput.usrLayerName3D = TxtBxAll3D.Text

                    'directories
                    AllegroOutput.LibraryDirectory = xLibDir
                    newConfig.Add_OutputFormat(AllegroOutput)

                Case DfltPref.Wzrd.CadTool.BoardStation.Name

                    '------------------------------------
                    'board station
                    '------------------------------------
                    BoardStationOutput = New BoardStationOutputConfig
                    BoardStationOutput.OutputUnits = OutputGoal.OutputUnits
                    BoardStationOutput.DirectoryStructure = False
                    ' Unlike the other tools, single-part mode uses the Board Station directory
                    ' itself, with no subfolder.
                    If MultiPtOpt.PartInSingleMode = True Then
                        xLibDir = TxtBxBdStaDir.Text
                    Else
                        xLibDir = System.IO.Path.Combine(TxtBxBdStaDir.Text, TxtBxLibName.Text)
                    End If
                    BoardStationOutput.LibraryDirectory = xLibDir

                    'Layer names
                    BoardStationOutput.usrLayerNameElecT = TxtBxBstaTop.Text
                    BoardStationOutput.usrLayerNameElecB = TxtBxBstaBot.Text
                    BoardStationOutput.usrLayerNameSmask = TxtBxBstaSMT.Text
                    BoardStationOutput.usrLayerNameSmaskb = TxtBxBstaSMB.Text
                    BoardStationOutput.usrLayerNamePmask = TxtBxBstaPMT.Text
                    BoardStationOutput.usrLayerNameSilk = TxtBxBstaSST.Text
                    BoardStationOutput.usrLayerNameAssy = TxtBxBstaADT.Text
                    BoardStationOutput.usrLayerNameCY = TxtBxBstaCY.Text
                    BoardStationOutput.usrLayerName3D = TxtBxBsta3D.Text


                    newConfig.Add_OutputFormat(BoardStationOutput)

                Case DfltPref.Wzrd.CadTool.Expedition.Name
                    '------------------------------------
                    'expedition
                    '------------------------------------
                    ExpeditionOutput = New ExpeditionOutputConfig
                    ExpeditionOutput.OutputUnits = OutputGoal.OutputUnits
                    ExpeditionOutput.DirectoryStructure = False
                    If MultiPtOpt.PartInSingleMode = True Then
                        xLibDir = System.IO.Path.Combine(TxtBxExpDir.Text, TxtBxLPName.Text)
                    Else
                        xLibDir = System.IO.Path.Combine(TxtBxExpDir.Text, TxtBxLibName.Text)
                    End If
                    ExpeditionOutput.LibraryDirectory = xLibDir
                    ' Expedition takes no user layer names here; only units, directory and the
                    ' code-version flag are set.
                    ExpeditionOutput.NewCodeVersion = PCBVariables.NewExpeditionVersion
                    newConfig.Add_OutputFormat(ExpeditionOutput)

                Case DfltPref.Wzrd.CadTool.Orcad_PCB.Name
                    '------------------------------------
                    'Orcad PCB
                    '------------------------------------
                    AllegroOutput = New AllegroOutputConfig
                    AllegroOutput.OutputUnits = OutputGoal.OutputUnits
                    AllegroOutput.Version = DfltPref.Wzrd.CadTool.Orcad_PCB.AllegroVersions(CboBxOrcadPcbVer.SelectedIndex)
                    AllegroOutput.AllegroAsOrcad = True
                    AllegroOutput.AllegroImport = ChkBxOrcadPcbAutoRn.Checked
                    AllegroOutput.AllegroGraphics = (Not ChkBxOcadPcbNoGraph.Checked)
                    AllegroOutput.DirectoryStructure = False
                    AllegroOutput.LibraryGenerate = False

                    If MultiPtOpt.PartInSingleMode = True Then
                        xLibDir = System.IO.Path.Combine(TxtBxOrcadScrDir.Text, TxtBxLPName.Text)
                    Else
                        xLibDir = System.IO.Path.Combine(TxtBxOrcadScrDir.Text, TxtBxLibName.Text)
                    End If

                    AllegroOutput.usrLayerNameSmask = TxtBxOrPSMT.Text
                    AllegroOutput.usrLayerNameSmaskb = TxtBxOrPSMB.Text
                    AllegroOutput.usrLayerNamePmask = TxtBxOrPPMT.Text
                    AllegroOutput.usrLayerNameSilk = TxtBxOrPSST.Text
                    AllegroOutput.usrLayerNameAssy = TxtBxOrPADT.Text
                    AllegroOutput.usrLayerNameCY = TxtBxOrPCY.Text
                    AllegroOutput.usrLayerName3D = TxtBxOrP3D.Text
                    AllegroOutput.LibraryDirectory = xLibDir
                    ' Unlike the Allegro branch, no _old suffix is added to the directory here,
                    ' even when NewCodeVersion is False.
                    AllegroOutput.NewCodeVersion = PCBVariables.NewAllegroVersion

                    newConfig.Add_OutputFormat(AllegroOutput)

                Case DfltPref.Wzrd.CadTool.Pads.Name
                    '------------------------------------
                    'Pads
                    '------------------------------------
                    PadsAsciiOutput = New PadsOutputConfig
                    PadsAsciiOutput.OutputUnits = OutputGoal.OutputUnits
                    PadsAsciiOutput.Version = DfltPref.Wzrd.CadTool.Pads.PadsVersions(CboBxPadsVer.SelectedIndex)
                    PadsAsciiOutput.ExportAscii = False
                    PadsAsciiOutput.DirectoryStructure = False
                    xLibDir = TxtBxPadsDir.Text
                    PadsAsciiOutput.LibraryDirectory = xLibDir
                    PadsAsciiOutput.DirectImport = False
                    ' Layer options
                    PadsAsciiOutput.ExtendedLayers = ChkBxPadsExtLyr.Checked

                    ' PADS layers are numbered, so each NumericUpDown value is stored as its text;
                    ' for example, 21 becomes "21".
                    PadsAsciiOutput.usrLayerNameSmask = NumUDPadsSMT.Value.ToString
                    PadsAsciiOutput.usrLayerNameSmaskb = NumUDPadsSMB.Value.ToString
                    PadsAsciiOutput.usrLayerNamePmask = NumUDPadsPMT.Value.ToString
                    PadsAsciiOutput.usrLayerNamePmaskb = NumUDPadsPMB.Value.ToString
                    PadsAsciiOutput.usrLayerNameSilk = NumUDPadsSST.Value.ToString
                    PadsAsciiOutput.usrLayerNameSilkName = NumUDPadsRDT.Value.ToString
                    PadsAsciiOutput.usrLayerNameSilkType = NumUDPadsPTT.Value.ToString
                    PadsAsciiOutput.usrLayerNameAssy = NumUDPadsADT.Value.ToString
                    PadsAsciiOutput.usrLayerNameCY = NumUDPadsCY.Value.ToString
                    PadsAsciiOutput.usrLayerName3D = NumUDPads3D.Value.ToString

                    'alphabetical component location
                    If RadBtnPadsAlphaPart.Checked Then
                        PadsAsciiOutput.AlphaLoc = AlphaLocType.PartType
                    Else
                        PadsAsciiOutput.AlphaLoc = AlphaLocType.PartDecal
                    End If

                    newConfig.Add_OutputFormat(PadsAsciiOutput)

                Case DfltPref.Wzrd.CadTool.Pads_Ascii.Name
                    '------------------------------------
                    'Pads ASCII
                    '------------------------------------
                    PadsOutput = New PadsOutputConfig
                    PadsOutput.OutputUnits = OutputGoal.OutputUnits
                    PadsOutput.Version = DfltPref.Wzrd.CadTool.Pads_Ascii.PadsVersions(CboBxPascVer.SelectedIndex)
                    PadsOutput.ExportAscii = True
                    PadsOutput.DirectoryStructure = False
                    xLibDir = TxtBxPascDir.Text
                    PadsOutput.LibraryDirectory = xLibDir
                    PadsOutput.DirectImport = False
                    ' Layer options
                    PadsOutput.ExtendedLayers = ChkBxPascExtLyr.Checked

                    PadsOutput.usrLayerNameSmask = NumUDPascSMT.Value.ToString
                    PadsOutput.usrLayerNameSmaskb = NumUDPascSMB.Value.ToString
                    PadsOutput.usrLayerNamePmask = NumUDPascPMT.Value.ToString
                    PadsOutput.usrLayerNamePmaskb = NumUDPascPMB.Value.ToString
                    PadsOutput.usrLayerNameSilk = NumUDPascSST.Value.ToString
                    PadsOutput.usrLayerNameSilkName = NumUDPascRDT.Value.ToString
                    PadsOutput.usrLayerNameSilkType = NumUDPascPTT.Value.ToString
                    PadsOutput.usrLayerNameAssy = NumUDPascADT.Value.ToString
                    PadsOutput.usrLayerNameCY = NumUDPascCY.Value.ToString
                    PadsOutput.usrLayerName3D = NumUDPasc3D.Value.ToString

                    'alphabetical component location
                    If RadBtnPASCAlphaPart.Checked Then
                        PadsOutput.AlphaLoc = AlphaLocType.PartType
                    Else
                        PadsOutput.AlphaLoc = AlphaLocType.PartDecal
                    End If

                    newConfig.Add_OutputFormat(PadsOutput)

            End Select

            'write output file
            newConfig.Write(PgmDir & "\Default.Config")
            RtnVal = True
        Catch ex As Exception
            ' Only a fixed message is traced; the caller sees just the False result.
            Trace.WriteLine("configuration error")
        End Try
        GenerateConfigFile = RtnVal
    End Function

    ''' <summary>
    ''' Shared, so it reads only globals, not form controls. It returns True when XCAMSource.XML is
    ''' missing, when an exception is reported, or when the translator returns Cancel; any other
    ''' dialog result sets it to False.
    ''' </summary>
    Public Shared Function Translate() As Boolean
        Translate = True
        Dim fname As String
        Dim x As DialogResult

        fname = PgmDir & "\XCAMSource.XML"

        Try
            ' The translator runs only when the XCAM source file exists; otherwise a critical
            ' message box is shown and nothing is translated.
            If Not IO.File.Exists(fname) Then
                MsgBox(My.Resources.TheXCAMSourceFileWasNotFound, MsgBoxStyle.Critical, FormHdrText)
            Else
                ' Passes only the config file name, which is the file GenerateConfigFile writes
                ' into the program directory.
                x = XCAMTranslator.XCAMTranslate.Process("Default.Config")
                If x <> DialogResult.Cancel Then
                    Translate = False
                End If
            End If
        Catch ex As Exception
            ' The exception is reported, and Translate keeps its initial True.
            Utilities.ReportExceptionCatched(ex)
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Hands the PADS settings to ClassPadsAutoImport and starts the import. With no PADS version
    ''' selected it returns before building the importer, so SelectedItem is never Nothing at the
    ''' ToString call.
    ''' </summary>
    Private Sub AutoImport()
        If CboBxPadsVer.SelectedIndex < 0 Then
            Exit Sub
        End If
        Dim api As New ClassPadsAutoImport
        api.PadsDir = TxtBxPadsDir.Text
        api.PadsPartName = PadsPartName
        api.PadsDecalName = PadsDecalName
        api.ThisVer = CboBxPadsVer.SelectedItem.ToString
        api.PadsLib = TxtBxPadsLib.Text
        api.ExportPadsPType = ChkBxPadsPType.Checked
        api.ExportPadsDecal = ChkBxPadsDecal.Checked
        api.AutoImport()

    End Sub

    ''' <summary>
    ''' Moves XFName onto NewName, replacing any existing NewName. The return value is a failure
    ''' flag: False on success, including when XFName does not exist and nothing is renamed, and
    ''' True when the delete or rename throws.
    ''' </summary>
    Public Function Save2Xcam(ByVal XFName As String, ByVal NewName As String) As Boolean
        Dim Fail As Boolean
        Try
            If IO.File.Exists(NewName) Then
                License.strLog += "removing old file" & vbNewLine
                ' The old file is deleted first because Rename raises an error when the target
                ' already exists.
                Kill(NewName)
            End If

            If IO.File.Exists(XFName) Then
                License.strLog += "renaming xcam file" & vbNewLine
                Rename(XFName, NewName)
            End If
            Fail = False
        Catch ex As Exception
            Fail = True
        End Try
        ' The outcome is logged in both cases, after the Try.
        License.strLog += "xcam error = " & Fail.ToString & vbNewLine
        Return Fail
    End Function

End Class
