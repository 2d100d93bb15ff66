Imports PrilaRo
Imports ConfigDLL
Imports System.Windows.Forms
Imports System.IO

''' <summary>
''' Module interface to XCAM Translator
''' </summary>
''' <remarks>Designed to provide a simple interface to Module</remarks>
Public Module XCAMTranslate

    ''' <summary>
    ''' Resolves the configuration file: the given name under the startup folder, otherwise
    ''' StartupFile from the settings file.
    ''' </summary>
    Private Function Determine_ConfigFilename(ByVal ConfigFilename As String) As String
        Dim CommandLineParams() As String
        Dim CommandLineParam, ConfigFileName_Windows As String
        Dim ConfigFileName_Application As String
        Dim Settings As Application_Settings
        Dim ApplicationSettingsFile As String = "XCAM Translator.settings"

        ' Assume Windows Startup filename if not supplied
        ConfigFileName_Windows = "Default.config"

        ' Assume settings file name (for override in case the application is flagged)
        ApplicationSettingsFile = "XCAM Translator.settings"

        ' First, get ALL of the command line parameters (if any)
        CommandLineParams = System.Environment.GetCommandLineArgs()

        If ConfigFilename IsNot Nothing Then
            ' A relative name resolves against the executable's folder rather than the working
            ' directory.
            ConfigFilename = Path.Combine(System.Windows.Forms.Application.StartupPath, PCBFunctions.ClipPath(ConfigFilename))
        End If

        ' Check to see if the Application is running in Application level Debug mode by looking for the settings file
        Settings = New Application_Settings
        ' The settings file name is relative, so it is looked up in the working directory and is
        ' written there on first run.
        If Not FileIO.FileSystem.FileExists(ApplicationSettingsFile) Then
            ' Then Write as startup writes
            Settings.Write(ApplicationSettingsFile)
        Else
            ' Else read the settings file
            Settings.Read(ApplicationSettingsFile)
        End If

        ' During DEBUG mode, allow application level settings file override if not already supplied
        If ConfigFilename Is Nothing Then
            ConfigFilename = Settings.StartupFile
        End If

        ' If no configfilename supplied, then ASSUME Windows Wizard filename for configuration
        If Not FileIO.FileSystem.FileExists(ConfigFilename) Then
            ' Create the default configuration file for session customization
            Dim config As New LPWizard_Config_File
            config.Write(ConfigFileName_Windows)
            ConfigFilename = ConfigFileName_Windows
        End If

        Return ConfigFilename
    End Function

    ''' <summary>
    ''' Reads the session configuration and shows the progress dialog modally, returning its
    ''' DialogResult.
    ''' </summary>
    Public Function Process(ByVal ConfigFilename As String) As DialogResult

        Dim Config As New LPWizard_Config_File

		Config.Read(Determine_ConfigFilename(ConfigFilename))

        Using Progress As New Progress_Dialog

            Progress.Config = Config

            ' Blocks until the worker closes the dialog through CloseForm.
            Return Progress.ShowDialog()
        End Using

    End Function
End Module
