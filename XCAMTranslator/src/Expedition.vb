' Builds in-memory padstack and cell libraries from XCAM data and writes each library out as two
' files. ExpeditionTranslator creates one ExpeditionLibrary for each XCAM library and one for each
' standalone land pattern, and sets its three unit fields. Import then fills Pads, Holes,
' Padstacks and Cells, with padstacks imported before the cell that refers to them.
' Translate_Expedition_To_File calls Write for each library, which writes a padstack file and a
' cell file and has cEncrypt rewrite each file in place once it is closed. Option Compare Text
' makes string comparisons such as the "C0" checks case-insensitive.
Option Compare Text

Imports ConfigDLL
Imports PrilaRo
Imports Geometry
Imports XCAMDLL
Imports System.Math
Imports LPMisc
Imports XCAMTranslator.ExpeditionFunctions

Public Class ExpeditionLibrary
    Inherits PCBFormatStructure

    Public Property WizardVersion As String
    Public Property LibraryName As String
    ''' <summary>
    ''' Raised once per cell added by ImportCell, and summed by the translator into
    ''' NumPartsTranslated.
    ''' </summary>
    Public Property NumParts As Integer
    Public Property Config As ExpeditionOutputConfig
    ''' <summary>
    ''' Set to StoreUnits by Import and written into the padstack file by WriteUnits.
    ''' </summary>
    Public Property PadstackUnits As Units
    Public Property CreationDate As String
    ''' <summary>
    ''' The four lists stay Nothing until the first matching Add, so every reader checks them for
    ''' Nothing first.
    ''' </summary>
    Public Property Pads As List(Of ExpeditionPad)
    Public Property Holes As List(Of ExpeditionHole)
    Public Property Padstacks As List(Of ExpeditionPadstack)
    Public Property Cells As List(Of ExpeditionCell)

    ''' <summary>
    ''' Each Add overload creates its list on first use and appends without checking for duplicates.
    ''' </summary>
    Public Sub Add(ByVal Pad As ExpeditionPad)
        If (Pads Is Nothing) Then
            Pads = New List(Of ExpeditionPad)
        End If
        Pads.Add(Pad)
    End Sub

    Public Sub Add(ByVal Hole As ExpeditionHole)
        If (Holes Is Nothing) Then
            Holes = New List(Of ExpeditionHole)
        End If
        Holes.Add(Hole)
    End Sub

    Public Sub Add(ByVal Padstack As ExpeditionPadstack)
        If (Padstacks Is Nothing) Then
            Padstacks = New List(Of ExpeditionPadstack)
        End If
        Padstacks.Add(Padstack)
    End Sub

    Public Sub Add(ByVal Cell As ExpeditionCell)
        If (Cells Is Nothing) Then
            Cells = New List(Of ExpeditionCell)
        End If
        Cells.Add(Cell)
    End Sub


    Public Sub GenerateDefaultInfo()

    End Sub

    ''' <summary>
    ''' Skips a padstack with no Username, or whose IPCName or Username is "C0" in any case; plain
    ''' And evaluates all three tests. Each kept padstack is built with this library's units and
    ''' imported against the shared Pads list. A padstack whose name is already in Padstacks is not
    ''' added, so the first one with a given name wins.
    ''' </summary>
    Public Sub ImportPadstacks(xPadstacks As XCAMPadstacks)
        Dim Padstack As ExpeditionPadstack
        If (xPadstacks Is Nothing) OrElse (xPadstacks.Padstacks Is Nothing) Then
            Return
        End If

        For Each XCamPadstack In xPadstacks.Padstacks
            If (XCamPadstack.Username IsNot Nothing) And (XCamPadstack.IPCName <> "C0") And (XCamPadstack.Username <> "C0") Then
                Padstack = New ExpeditionPadstack(Format, ReadUnits, StoreUnits, ExtractUnits)
                Padstack.Import(XCamPadstack, Pads)
                If (FindPadstack(Padstacks, Padstack.Name) Is Nothing) Then
                    Add(Padstack)
                End If
            End If
        Next
    End Sub

    Public Sub ImportCell(xLandPattern As XCAMLandPattern)
        Dim Cell As ExpeditionCell

        ' The cell takes the library's format and units, but its CellUnits come from the land
        ' pattern's StoreUnits.
        Cell = New ExpeditionCell(Format, ReadUnits, StoreUnits, ExtractUnits)
        Cell.CellUnits = xLandPattern.StoreUnits
        ' Cell.Import receives the lists already filled for this library, which is why Import runs
        ' ImportPadstacks first.
        Cell.Import(xLandPattern, Padstacks, Pads, Holes)
        Add(Cell)
        NumParts += 1
    End Sub

    Public Sub Import(xLandPattern As XCAMLandPattern)
        ' PadstackUnits follows StoreUnits, so padstacks are written in the same units they are
        ' stored in.
        PadstackUnits = StoreUnits
        ImportPadstacks(xLandPattern.Padstacks)
        ImportCell(xLandPattern)
    End Sub

    Public Sub Import(xLibrary As XCAMLibrary)
        ' Visits patterns by index from 0 to NumLandPatterns - 1; a count of zero imports nothing.
        For i As Integer = 0 To xLibrary.NumLandPatterns - 1 Step 1
            Dim LandPattern As XCAMLandPattern = xLibrary.FindLandPattern(i)
            Import(LandPattern)
        Next
    End Sub

    ''' <summary>
    ''' The date text uses the thread's current culture. Write switches to en-US before the
    ''' padstack file is written, so both files' dates are formatted as en-US.
    ''' </summary>
    Public Sub WriteHeader(File As System.IO.StreamWriter, FileType As ExpeditionFileType, WizardVersion As String)
        File.Write(".FILETYPE")
        ' Only Padstack selects PADSTACK_LIBRARY; every other file type gets CELL_LIBRARY.
        If FileType = ExpeditionFileType.Padstack Then
            File.WriteLine(" PADSTACK_LIBRARY")
        Else
            File.WriteLine(" CELL_LIBRARY")
        End If
        File.WriteLine(".VERSION ""02.00""")
        File.WriteLine(".CREATOR """ & My.Resources.GENERATED_BY_INFO & " " & WizardVersion & """")
        File.WriteLine(".DATE """ & Today.ToString("D") & " " & TimeOfDay & """")
        File.WriteLine()
    End Sub

    Public Sub Write(WizardVersion As String)
        Dim File As System.IO.StreamWriter
        Dim Encryptor As fileGarbler.cEncrypt
        Dim Filename As String
        ' Starts at 0 and is passed to every Write call in both files.
        Dim PartNum As Integer = 0

        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        ' The name is built from the library directory, the "Padstack" kind, the library name and
        ' ExtractUnits; the cell file below uses "Cell" in its place.
        Filename = BuildHKPFilename(Config.LibraryDirectory, "Padstack", LibraryName, ExtractUnits)
        File = New System.IO.StreamWriter(Filename)
        WriteHeader(File, ExpeditionFileType.Padstack, WizardVersion)

        WriteUnits(File, PadstackUnits)

        ' The padstack file holds all pads, then all holes, then all padstacks.
        If Pads IsNot Nothing Then
            For Each Pad In Pads
                Pad.Write(File, PartNum)
            Next
        End If

        If Holes IsNot Nothing Then
            For Each Hole In Holes
                Hole.Write(File, PartNum)
            Next
        End If

        If Padstacks IsNot Nothing Then
            For Each Padstack In Padstacks
                Padstack.Write(File, PartNum)
            Next
        End If
        ' Must close before cEncrypt, which reads the whole file and recreates it with the same
        ' name.
        File.Close()

        'we need to push the US culture info so we always get a "." for our 
        'decimal separator.I'm too lazy to modify the code below to use Str() or just pass a double 
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

        'encrypt our padstack file...
        Encryptor = New fileGarbler.cEncrypt(Filename)
        ' The cell file starts fresh with its own header and holds only cells.
        Filename = BuildHKPFilename(Config.LibraryDirectory, "Cell", LibraryName, ExtractUnits)
        File = New System.IO.StreamWriter(Filename)
        WriteHeader(File, ExpeditionFileType.Cell, WizardVersion)
        If Cells IsNot Nothing Then
            For Each Cell In Cells
                Cell.Write(File, PartNum)
            Next
        End If

        ' Closed before the second cEncrypt pass for the same reason as the padstack file.
        File.Close()

        'encrypt our cell file...
        Encryptor = New fileGarbler.cEncrypt(Filename)

    End Sub

    ''' <summary>
    ''' Uses Visual Basic file-number I/O: Output mode creates or truncates the file, and Print
    ''' writes Text with no newline added.
    ''' </summary>
    Private Sub WriteFile(FileName As String, Text As String)
        Dim myFileNum As Integer = FreeFile()
        FileOpen(myFileNum, FileName, OpenMode.Output, OpenAccess.Write, OpenShare.Default, -1)

        ' Note in this step, Text is actually written
        ' into the file specified, not to the terminal
        Print(myFileNum, Text)
        FileClose(myFileNum)
    End Sub

    Public Sub New(ConfigFormat As ExpeditionOutputConfig)
        ' The base is told the format is Expedition before Config is stored and defaults are
        ' generated.
        MyBase.New(PCBFormat.Expedition)

        Config = ConfigFormat

        GenerateDefaultInfo()

    End Sub
End Class

Public Class ExpeditionTranslator
    Inherits Translator

    ''' <summary>
    ''' Returns before any status update when xXCAM is Nothing. Expedition is ByRef, so a list
    ''' created here reaches the caller, and an existing list is appended to rather than cleared.
    ''' Libraries use OutputUnits for reading, storing and extracting. Standalone land patterns
    ''' differ only in ReadUnits, which comes from the pattern.
    ''' </summary>
    Public Sub Translate_XCAM_To_Expedition(xXCAM As XCAM, ByRef Expedition As List(Of ExpeditionLibrary), crOutputConfig As ExpeditionOutputConfig)
        Dim WizardVersion As String
        Dim ExpeditionLib As ExpeditionLibrary
        If xXCAM Is Nothing Then
            Return
        End If
        DisplayStatus_TS(TranslationStatus.TranslatingData)
        WizardVersion = xXCAM.GetWizardVersion
        If xXCAM.Libraries IsNot Nothing Then
            For Each Library In xXCAM.Libraries
                ExpeditionLib = New ExpeditionLibrary(crOutputConfig)
                ExpeditionLib.ReadUnits = crOutputConfig.OutputUnits
                ExpeditionLib.StoreUnits = crOutputConfig.OutputUnits
                ExpeditionLib.ExtractUnits = crOutputConfig.OutputUnits

                ExpeditionLib.LibraryName = Library.Name
                ExpeditionLib.WizardVersion = WizardVersion
                ExpeditionLib.Import(Library)
                If Expedition Is Nothing Then
                    Expedition = New List(Of ExpeditionLibrary)
                End If
                Expedition.Add(ExpeditionLib)
            Next
        End If


        If xXCAM.LandPatterns IsNot Nothing Then
            For Each Shape In xXCAM.LandPatterns
                ExpeditionLib = New ExpeditionLibrary(crOutputConfig)


                ' Values are read in the pattern's own ExtractUnits and stored and written in
                ' OutputUnits, so the pattern's imported numbers are converted to the output
                ' units.
                ExpeditionLib.ReadUnits = Shape.ExtractUnits
                ExpeditionLib.StoreUnits = crOutputConfig.OutputUnits
                ExpeditionLib.ExtractUnits = crOutputConfig.OutputUnits
                ExpeditionLib.LibraryName = Shape.Name
                ExpeditionLib.WizardVersion = WizardVersion
                ExpeditionLib.Import(Shape)
                If Expedition Is Nothing Then
                    Expedition = New List(Of ExpeditionLibrary)
                End If
                Expedition.Add(ExpeditionLib)
            Next
        End If

    End Sub ' Translate_XCAM_To_Expedition

    ''' <summary>
    ''' Same as one library pass above, except that WizardVersion is not set. The .CREATOR line then
    ''' ends with the resource text followed by a space.
    ''' </summary>
    Public Sub Translate_XCAM_To_Expedition(xLibrary As XCAMLibrary, ByRef Expedition As List(Of ExpeditionLibrary), crOutputConfig As ExpeditionOutputConfig)
        If xLibrary Is Nothing Then
            Return
        End If
        DisplayStatus_TS(TranslationStatus.TranslatingData)
        Dim ExpeditionLib As New ExpeditionLibrary(crOutputConfig)
        ExpeditionLib.ReadUnits = crOutputConfig.OutputUnits
        ExpeditionLib.StoreUnits = crOutputConfig.OutputUnits
        ExpeditionLib.ExtractUnits = crOutputConfig.OutputUnits

        ExpeditionLib.LibraryName = xLibrary.Name
        ExpeditionLib.Import(xLibrary)
        If Expedition Is Nothing Then
            Expedition = New List(Of ExpeditionLibrary)
        End If
        Expedition.Add(ExpeditionLib)
    End Sub ' Translate_XCAM_To_Expedition

    ''' <summary>
    ''' Each library goes to its own Config.LibraryDirectory, which is created if missing. The
    ''' library gets the translator's progress bar and adds its NumParts to the running total.
    ''' </summary>
    Public Sub Translate_Expedition_To_File(Expedition As List(Of ExpeditionLibrary))
        If (Expedition Is Nothing) Then
            Return
        End If
        DisplayStatus_TS(TranslationStatus.WritingOutput)

        For Each Library In Expedition
            If (Not IO.Directory.Exists(Library.Config.LibraryDirectory)) Then
                IO.Directory.CreateDirectory(Library.Config.LibraryDirectory)
            End If

            Library.ProgressBar = ProgressBar
            Library.Write(Library.WizardVersion)
            NumPartsTranslated += Library.NumParts

        Next

    End Sub ' Translate_Expedition_To_File

End Class
