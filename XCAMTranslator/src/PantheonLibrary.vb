' Converts XCAM land patterns into Pantheon libraries and writes them to disk in two passes. The
' translator builds PantheonLibrary objects, each holding PantheonPartFile objects, and each part
' file hands its land pattern to a PantheonPartDatabase. When the config's padstack_to_file flag
' is set, that database import fills a list which the library keeps as separate padstack files.
' Translate_Pantheon_To_File then creates the library directory, and each library writes its parts
' under "comps" and its padstacks under "pins". Import has to run before Write, because a part
' file written without a database gets only its header lines.
Imports System.IO
Imports PrilaRo
Imports ConfigDLL
Imports XCAMDLL

''' <summary>
''' One output file set, used both for parts and for padstacks, since the library keeps both kinds
''' in lists of this type.
''' </summary>
Public Class PantheonPartFile
    Inherits PCBAtom

    Private _Name As String
    ''' <summary>
    ''' Stays Nothing until Import runs, and Write checks for that.
    ''' </summary>
    Private _PartDatabase As PantheonPartDatabase
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property
    Public Property PartDatabase() As PantheonPartDatabase
        Get
            Return _PartDatabase
        End Get
        Set(ByVal value As PantheonPartDatabase)
            _PartDatabase = value
        End Set
    End Property
    ''' <summary>
    ''' Replaces any earlier database with a new one that takes the land pattern's format and its
    ''' three unit settings. Padstacks is passed on unchanged and is Nothing when padstack files are
    ''' turned off.
    ''' </summary>
    Public Sub Import(ByVal xLandPattern As XCAMLandPattern, ByRef Padstacks As List(Of PantheonPartFile), ByVal Pantheon As PantheonOutputConfig)
        PartDatabase = New PantheonPartDatabase(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
        PartDatabase.DatabaseUnits = xLandPattern.StoreUnits
        PartDatabase.Import(xLandPattern, Padstacks, Pantheon)
    End Sub
    ''' <summary>
    ''' Writes the attribute file first, then the geometry file in the same directory. For example,
    ''' Name "SOIC8" with Directory "comps" gives comps\SOIC8_igf.1, and an existing file of that
    ''' name is overwritten.
    ''' </summary>
    Public Sub Write(ByVal Directory As String)
        Dim attrFile As New PantheonAttributeFile
        attrFile.Write(Directory, Name)
        Dim sw As System.IO.StreamWriter
        sw = New System.IO.StreamWriter(Path.Combine(Directory, Name & "_igf.1"))
        sw.WriteLine("//Example Vendor Pantheon LP Wizard Output")
        sw.WriteLine("//")
        sw.WriteLine("//Developed By")
        sw.WriteLine("//")
        sw.WriteLine("//www.vendor.example")
        sw.WriteLine("//")
        ' Nesting starts at zero for the database's top level.
        Dim indent As Integer = 0
        If Not PartDatabase Is Nothing Then
            PartDatabase.Write(sw, indent)
        End If
        sw.Close()
    End Sub
    Public Sub New(ByVal Pantheon As PantheonOutputConfig, ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class

''' <summary>
''' Collects the part files and padstack files for one output library, and always works in the
''' Pantheon format with nanometer units.
''' </summary>
Public Class PantheonLibrary
    Inherits PCBFormatStructure

    Private _LibraryName As String
    Private _PartFiles As List(Of PantheonPartFile)
    Private _PadstackFiles As List(Of PantheonPartFile)
    ''' <summary>
    ''' Counts only the parts added through AddPartFile. Assigning PartFiles directly does not
    ''' change it, and padstacks are never counted.
    ''' </summary>
    Private _NumParts As Integer
    Private _Config As PantheonOutputConfig
    Public Property LibraryName() As String
        Get
            Return _LibraryName
        End Get
        Set(ByVal value As String)
            _LibraryName = value
        End Set
    End Property
    Public Property NumParts() As Integer
        Get
            Return _NumParts
        End Get
        Set(ByVal value As Integer)
            _NumParts = value
        End Set
    End Property
    Public Property Config() As PantheonOutputConfig
        Get
            Return _Config
        End Get
        Set(ByVal value As PantheonOutputConfig)
            _Config = value
        End Set
    End Property
    Public Property PartFiles() As List(Of PantheonPartFile)
        Get
            Return _PartFiles
        End Get
        Set(ByVal value As List(Of PantheonPartFile))
            _PartFiles = value
        End Set
    End Property
    Public Property PadstackFiles() As List(Of PantheonPartFile)
        Get
            Return _PadstackFiles
        End Get
        Set(ByVal value As List(Of PantheonPartFile))
            _PadstackFiles = value
        End Set
    End Property
    ''' <summary>
    ''' Creates the list on first use. Duplicates are not checked, so a part added twice is written
    ''' twice to the same file name.
    ''' </summary>
    Public Sub AddPartFile(ByVal PartFile As PantheonPartFile)
        If PartFiles Is Nothing Then
            PartFiles = New List(Of PantheonPartFile)
        End If
        PartFiles.Add(PartFile)
        NumParts += 1
    End Sub
    Public Sub AddPadstackFile(ByVal PadstackFile As PantheonPartFile)
        If PadstackFiles Is Nothing Then
            PadstackFiles = New List(Of PantheonPartFile)
        End If
        PadstackFiles.Add(PadstackFile)
    End Sub
    ''' <summary>
    ''' Padstacks stays Nothing unless padstack_to_file is set, so the part database gets either a
    ''' list to fill or nothing at all. Config must already be set, which the constructor does.
    ''' </summary>
    Public Sub Import(ByVal xLandPattern As XCAMLandPattern)
        Dim Padstacks As List(Of PantheonPartFile) = Nothing
        If Config.padstack_to_file Then
            Padstacks = New List(Of PantheonPartFile)
        End If

        ' The part file takes its format and units from the land pattern, not from this library's
        ' nanometer settings.
        Dim PartFile As New PantheonPartFile(Config, xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
        PartFile.Name = xLandPattern.Name
        PartFile.Import(xLandPattern, Padstacks, Config)
        AddPartFile(PartFile)

        ' Moves each padstack collected during the part import into PadstackFiles so that Write
        ' puts it under "pins".
        If Not Padstacks Is Nothing Then
            Dim Padstack As PantheonPartFile
            For Each Padstack In Padstacks
                AddPadstackFile(Padstack)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Visits indices 0 to NumLandPatterns - 1, so three patterns give 0, 1 and 2. With zero
    ''' patterns nothing is added and PartFiles stays Nothing.
    ''' </summary>
    Public Sub Import(ByVal xLibrary As XCAMLibrary)
        Dim LandPatternIndex As Integer
        For LandPatternIndex = 0 To xLibrary.NumLandPatterns - 1
            Dim xLandPattern As XCAMLandPattern = xLibrary.FindLandPattern(LandPatternIndex)
            Import(xLandPattern)
        Next
    End Sub
    ''' <summary>
    ''' Either list may be Nothing, and then its subdirectory is not created. For example, a library
    ''' without padstacks gets no "pins" folder.
    ''' </summary>
    Public Sub Write()
        Dim PartFile As PantheonPartFile
        If Not PartFiles Is Nothing Then
            If Not Directory.Exists(Path.Combine(Config.LibraryDirectory, "comps")) Then
                Directory.CreateDirectory(Path.Combine(Config.LibraryDirectory, "comps"))
            End If
            For Each PartFile In PartFiles
                PartFile.Write(Path.Combine(Config.LibraryDirectory, "comps"))
            Next
        End If

        Dim PadstackFile As PantheonPartFile
        If Not PadstackFiles Is Nothing Then
            If Not Directory.Exists(Path.Combine(Config.LibraryDirectory, "pins")) Then
                Directory.CreateDirectory(Path.Combine(Config.LibraryDirectory, "pins"))
            End If
            For Each PadstackFile In PadstackFiles
                PadstackFile.Write(Path.Combine(Config.LibraryDirectory, "pins"))
            Next
        End If
    End Sub
    ''' <summary>
    ''' Fixes the format to PANTHEON and sets all three unit settings to nanometers.
    ''' </summary>
    Public Sub New(ByVal ConfigFormat As PantheonOutputConfig)
        MyBase.New(PCBFormat.PANTHEON, Units.Nanometers, Units.Nanometers, Units.Nanometers)
        Config = ConfigFormat
    End Sub
End Class
Public Class PantheonTranslator
    Inherits Translator

    ''' <summary>
    ''' Every land pattern, whether it sits in a library or at the top level, becomes its own
    ''' PantheonLibrary named after that pattern. Pantheon is created only when the first library is
    ''' added, so if there are no patterns the caller's reference stays as it was passed. Existing
    ''' entries are kept and new ones are appended.
    ''' </summary>
    Public Sub Translate_XCAM_To_Pantheon(ByVal xXCAM As XCAM, ByRef Pantheon As List(Of PantheonLibrary), ByVal panOutputConfig As PantheonOutputConfig)
        If Not xXCAM Is Nothing Then
            MyBase.DisplayStatus_TS(TranslationStatus.TranslatingData)
            Dim xLibrary As XCAMLibrary
            Dim LandPatternIndex As Integer
            If Not xXCAM.Libraries Is Nothing Then
                For Each xLibrary In xXCAM.Libraries
                    For LandPatternIndex = 0 To xLibrary.NumLandPatterns - 1
                        Dim xLandPattern As XCAMLandPattern = xLibrary.FindLandPattern(LandPatternIndex)

                        ' Every library built here shares the same panOutputConfig, so they all
                        ' write into the same comps and pins directories, and parts with the same
                        ' name overwrite each other.
                        Dim PantheonLibrary As New PantheonLibrary(panOutputConfig)
                        PantheonLibrary.ReadUnits = Units.Nanometers
                        PantheonLibrary.StoreUnits = Units.Nanometers
                        PantheonLibrary.ExtractUnits = Units.Nanometers
                        PantheonLibrary.LibraryName = xLandPattern.Name

                        PantheonLibrary.Import(xLandPattern)
                        If Pantheon Is Nothing Then
                            Pantheon = New List(Of PantheonLibrary)
                        End If
                        Pantheon.Add(PantheonLibrary)
                    Next
                Next
            End If

            If Not xXCAM.LandPatterns Is Nothing Then
                Dim xLandPattern As XCAMLandPattern
                For Each xLandPattern In xXCAM.LandPatterns
                    Dim PantheonLibrary As New PantheonLibrary(panOutputConfig)
                    PantheonLibrary.ReadUnits = Units.Nanometers
                    PantheonLibrary.StoreUnits = Units.Nanometers
                    PantheonLibrary.ExtractUnits = Units.Nanometers
                    PantheonLibrary.LibraryName = xLandPattern.Name

                    PantheonLibrary.Import(xLandPattern)
                    If Pantheon Is Nothing Then
                        Pantheon = New List(Of PantheonLibrary)
                    End If
                    Pantheon.Add(PantheonLibrary)
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Keeps the XCAM grouping: one PantheonLibrary, named after the source library, holds all of
    ''' that library's patterns, and its units stay at the constructor's nanometers.
    ''' </summary>
    Public Sub Translate_XCAM_To_Pantheon(ByVal xLibrary As XCAMLibrary, ByRef Pantheon As List(Of PantheonLibrary), ByVal panOutputConfig As PantheonOutputConfig)
        If Not xLibrary Is Nothing Then
            MyBase.DisplayStatus_TS(TranslationStatus.TranslatingData)
            Dim PantheonLibrary As New PantheonLibrary(panOutputConfig)
            PantheonLibrary.LibraryName = xLibrary.Name
            PantheonLibrary.Import(xLibrary)
            If Pantheon Is Nothing Then
                Pantheon = New List(Of PantheonLibrary)
            End If
            Pantheon.Add(PantheonLibrary)
        End If
    End Sub
    Public Sub Translate_Pantheon_To_File(ByVal Pantheon As List(Of PantheonLibrary))
        If Not Pantheon Is Nothing Then
            MyBase.DisplayStatus_TS(TranslationStatus.WritingOutput)
            Dim PantheonLibrary As PantheonLibrary
            For Each PantheonLibrary In Pantheon
                ' Each library's own LibraryDirectory is created before Write, which then adds the
                ' comps and pins subdirectories inside it.
                If Not Directory.Exists(PantheonLibrary.Config.LibraryDirectory) Then
                    Directory.CreateDirectory(PantheonLibrary.Config.LibraryDirectory)
                End If
                ' The progress bar is handed over before Write so the library can report on it.
                PantheonLibrary.ProgressBar = MyBase.ProgressBar
                PantheonLibrary.Write()
                ' The total grows only after a library has been written, and it counts part files
                ' only, never padstacks.
                NumPartsTranslated += PantheonLibrary.NumParts
            Next
        End If
    End Sub
End Class
