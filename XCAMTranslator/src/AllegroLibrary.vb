' Converts an XCAM library, or a single XCAM land pattern, into Allegro output objects and writes
' them to the configured library directory. Import walks the land patterns and creates one
' AllegroPart for each, with the shared padstack, shape symbol and device file lists handed to
' every part's import. It then builds a batch file that runs one script per shape, padstack and
' part, along with the board scripts, and finally builds the collected shape symbols and
' padstacks. Write must follow Import: it wipes and recreates the directory, writes everything
' while moving the progress bar, and can run the batch file. Text comparison mode makes the string
' = tests below case-insensitive.
Option Compare Text
Imports ConfigDLL
Imports XCAMDLL
Imports PrilaRo

Public Class AllegroLibrary
    ''' <summary>
    ''' Kept from the constructor; Write reads its LibraryDirectory and casts it to
    ''' AllegroOutputConfig, so the cast throws if another config type was supplied.
    ''' </summary>
    Private Config As OutputFormatConfig
    Private _LibraryName As String
    Private BatchFile As AllegroBatchFile
    ''' <summary>
    ''' Only the library overload of Import builds the two board scripts; after a single land
    ''' pattern import they stay Nothing and Write skips them.
    ''' </summary>
    Private UnnamedBrd As AllegroScriptFile
    Private ReloadBrd As AllegroScriptFile
    ''' <summary>
    ''' These lists stay Nothing until the first Add or setter call, so every reader below checks
    ''' for Nothing before looping.
    ''' </summary>
    Private _Parts As List(Of AllegroPart)
    Private _Padstacks As List(Of AllegroPadstack)
    Private _ShapeSymbols As List(Of AllegroShapeSymbol)
    Private _DeviceFiles As List(Of AllegroDeviceFile)
    Private _DraScriptFiles As List(Of AllegroScriptFile)
    ''' <summary>
    ''' May be Nothing when the constructor's optional argument is omitted; it is simply passed on
    ''' to UpdateProgress_TS.
    ''' </summary>
    Private ProgressBar As Windows.Forms.ProgressBar
    Private _WizardVersion As String    'used for new command to import version reference
    Public Property WizardVersion() As String
        Get
            WizardVersion = _WizardVersion
        End Get
        Set(ByVal value As String)
            _WizardVersion = value
        End Set
    End Property
    Public Property LibraryName() As String
        Get
            LibraryName = _LibraryName
        End Get
        Set(ByVal value As String)
            _LibraryName = value
        End Set
    End Property
    Public Property Parts() As List(Of AllegroPart)
        Get
            Parts = _Parts
        End Get
        Set(ByVal value As List(Of AllegroPart))
            _Parts = value
        End Set
    End Property
    Public Property Padstacks() As List(Of AllegroPadstack)
        Get
            Padstacks = _Padstacks
        End Get
        Set(ByVal value As List(Of AllegroPadstack))
            _Padstacks = value
        End Set
    End Property
    Public Property ShapeSymbols() As List(Of AllegroShapeSymbol)
        Get
            ShapeSymbols = _ShapeSymbols
        End Get
        Set(ByVal value As List(Of AllegroShapeSymbol))
            _ShapeSymbols = value
        End Set
    End Property
    Public Property DeviceFiles() As List(Of AllegroDeviceFile)
        Get
            DeviceFiles = _DeviceFiles
        End Get
        Set(ByVal value As List(Of AllegroDeviceFile))
            _DeviceFiles = value
        End Set
    End Property
    Public Property DraScriptFiles() As List(Of AllegroScriptFile)
        Get
            DraScriptFiles = _DraScriptFiles
        End Get
        Set(ByVal value As List(Of AllegroScriptFile))
            _DraScriptFiles = value
        End Set
    End Property
    ''' <summary>
    ''' Each Add overload creates its list on first use and appends without checking for duplicates.
    ''' </summary>
    Public Sub Add(ByVal Part As AllegroPart)
        If _Parts Is Nothing Then
            _Parts = New List(Of AllegroPart)
        End If
        _Parts.Add(Part)
    End Sub
    Public Sub Add(ByVal Padstack As AllegroPadstack)
        If _Padstacks Is Nothing Then
            _Padstacks = New List(Of AllegroPadstack)
        End If
        _Padstacks.Add(Padstack)
    End Sub
    Public Sub Add(ByVal ShapeSymbol As AllegroShapeSymbol)
        If _ShapeSymbols Is Nothing Then
            _ShapeSymbols = New List(Of AllegroShapeSymbol)
        End If
        _ShapeSymbols.Add(ShapeSymbol)
    End Sub
    Public Sub Add(ByVal DeviceFile As AllegroDeviceFile)
        If _DeviceFiles Is Nothing Then
            _DeviceFiles = New List(Of AllegroDeviceFile)
        End If
        _DeviceFiles.Add(DeviceFile)
    End Sub
    Public Sub Add(ByVal DraScriptFile As AllegroScriptFile)
        If _DraScriptFiles Is Nothing Then
            _DraScriptFiles = New List(Of AllegroScriptFile)
        End If
        _DraScriptFiles.Add(DraScriptFile)
    End Sub
    ''' <summary>
    ''' Reports 0 instead of failing when no part has been added.
    ''' </summary>
    Public Function NumParts() As Integer
        NumParts = If(Parts Is Nothing, 0, Parts.Count)
    End Function
    ''' <summary>
    ''' Linear search that stops at the first match; under Option Compare Text, "SOIC8" matches
    ''' "soic8". A Nothing list gives False.
    ''' </summary>
    Private Function FindPadstack(ByVal PadstackNames As List(Of String), ByVal PadstackName As String) As Boolean
        FindPadstack = False
        If Not PadstackNames Is Nothing Then
            Dim i As Integer = 0
            While i < PadstackNames.Count And Not FindPadstack
                Dim Name As String = PadstackNames(i)
                If Name = PadstackName Then
                    FindPadstack = True
                End If
                i += 1
            End While
        End If
    End Function
    ''' <summary>
    ''' Same search as FindPadstack, applied to land pattern names.
    ''' </summary>
    Private Function FindLandPattern(ByVal LandPatternNames As List(Of String), ByVal LandPatternName As String) As Boolean
        FindLandPattern = False
        If Not LandPatternNames Is Nothing Then
            Dim i As Integer = 0
            While i < LandPatternNames.Count And Not FindLandPattern
                Dim Name As String = LandPatternNames(i)
                If Name = LandPatternName Then
                    FindLandPattern = True
                End If
                i += 1
            End While
        End If
    End Function
    ''' <summary>
    ''' Gathers land pattern names in library order, skipping unnamed patterns and names already
    ''' present (case-insensitively), so "QFP44" and "qfp44" give one entry. Returns Nothing when
    ''' the library is Nothing or has no named pattern.
    ''' </summary>
    Private Function FindLandPatternNames(ByVal xLibrary As XCAMDLL.XCAMLibrary) As List(Of String)
        FindLandPatternNames = Nothing
        If Not xLibrary Is Nothing Then
            For i As Integer = 0 To CInt(xLibrary.NumLandPatterns) - 1
                Dim xLandPattern As XCAMDLL.XCAMLandPattern
                xLandPattern = xLibrary.FindLandPattern(i)
                If Not xLandPattern.Name Is Nothing Then
                    If Not FindLandPattern(FindLandPatternNames, xLandPattern.Name) Then
                        If FindLandPatternNames Is Nothing Then
                            FindLandPatternNames = New List(Of String)
                        End If
                        FindLandPatternNames.Add(xLandPattern.Name)
                    End If
                End If
            Next
        End If
    End Function
    ''' <summary>
    ''' Returns the first shape symbol whose name matches case-insensitively, or Nothing when the
    ''' list is Nothing or holds no match.
    ''' </summary>
    Private Function FindShapeSymbol(ByVal ShapeSymbolName As String) As AllegroShapeSymbol
        FindShapeSymbol = Nothing
        If Not _ShapeSymbols Is Nothing Then
            Dim i As Integer = 0
            While i < _ShapeSymbols.Count And FindShapeSymbol Is Nothing
                Dim Name As String = _ShapeSymbols(i).Name
                If Name = ShapeSymbolName Then
                    FindShapeSymbol = _ShapeSymbols(i)
                End If
                i += 1
            End While
        End If
    End Function
    ''' <summary>
    ''' Script lines are added in a fixed order: all shape symbols, then padstacks, then parts.
    ''' Shape and padstack script names are lowercased, while part script names keep the part's
    ''' case.
    ''' </summary>
    Private Function BuildBatchFile(ByVal Parts As List(Of AllegroPart), _
                                    ByVal Padstacks As List(Of AllegroPadstack), _
                                    ByVal ShapeSymbols As List(Of AllegroShapeSymbol), _
                                    ByVal aOutputConfig As AllegroOutputConfig) As AllegroBatchFile
        BuildBatchFile = New AllegroBatchFile(IO.Path.Combine(aOutputConfig.LibraryDirectory, GetAllegroLoadBatString(aOutputConfig)))
        If Not ShapeSymbols Is Nothing Then
            Dim AllegroImported As Boolean = False  'Need to call allegro the first time through only
            For Each Shape In ShapeSymbols
                BuildBatchFile.AddScriptExecute(aOutputConfig.AllegroAsOrcad, AllegroImported, "allegro", _
                                                Shape.Name.ToLower & ".psx", aOutputConfig.UpperCase)
            Next
        End If
        If Not Padstacks Is Nothing Then
            For Each Padstack In Padstacks
                ' A padstack without a name has no script name to run, so it gets no batch line.
                If Not Padstack.Name Is Nothing Then
                    BuildBatchFile.AddScriptExecute(False, aOutputConfig.AllegroGraphics, "pad_designer", _
                                                    Padstack.Name.ToLower & ".psr", aOutputConfig.UpperCase)
                End If
            Next
        End If
        If Not Parts Is Nothing Then
            For Each Part In Parts
                BuildBatchFile.AddScriptExecute(aOutputConfig.AllegroAsOrcad, aOutputConfig.AllegroGraphics, "allegro", _
                                                Part.Name & ".scr", _
                                                aOutputConfig.UpperCase)
            Next
        End If
    End Function
    ''' <summary>
    ''' Builds a script that creates a new board drawing and saves it. Versions 13.6 and 14.0 use
    ''' plain Save; every other version uses Save As followed by the file name fill-in.
    ''' </summary>
    Private Function BuildUnnamedBrd(ByVal aOutputConfig As AllegroOutputConfig) As AllegroScriptFile
        BuildUnnamedBrd = New AllegroScriptFile(aOutputConfig.LibraryDirectory, GetUnnamedBrdString(aOutputConfig), _
                                                AllegroScriptFileType.Dra, aOutputConfig)
        BuildUnnamedBrd.AddCommandNew()
        BuildUnnamedBrd.AddCommandNewDrawFillin(GetUnnamedBrdExtString(aOutputConfig), AllegroFileType.Board)
        If aOutputConfig.Version = AllegroVersion.Allegro13_6 Or aOutputConfig.Version = AllegroVersion.Allegro14_0 Then
            BuildUnnamedBrd.AddCommandSave()
        Else
            BuildUnnamedBrd.AddCommandSaveAs()
            BuildUnnamedBrd.AddCommandFillin(GetUnnamedBrdExtString(aOutputConfig))
        End If
        BuildUnnamedBrd.AddCommandExit()
    End Function
    ''' <summary>
    ''' Builds a script that opens the board saved by the unnamed-board script and saves it again,
    ''' answering Yes after the save. Versions 13.6 and 14.0 take Save with Yes; others take Save As
    ''' with the name and then Yes.
    ''' </summary>
    Private Function BuildReloadBrd(ByVal aOutputConfig As AllegroOutputConfig) As AllegroScriptFile
        BuildReloadBrd = New AllegroScriptFile(aOutputConfig.LibraryDirectory, GetReloadBrdString(aOutputConfig), _
                                               AllegroScriptFileType.Board, aOutputConfig)
        BuildReloadBrd.AddCommandOpen()
        BuildReloadBrd.AddCommandFillin(GetUnnamedBrdExtString(aOutputConfig))
        If aOutputConfig.Version = AllegroVersion.Allegro13_6 Or aOutputConfig.Version = AllegroVersion.Allegro14_0 Then
            BuildReloadBrd.AddCommandSave()
            BuildReloadBrd.AddCommandFillin(AllegroYN.Yes)
        Else
            BuildReloadBrd.AddCommandSaveAs()
            BuildReloadBrd.AddCommandFillin(GetUnnamedBrdExtString(aOutputConfig))
            BuildReloadBrd.AddCommandFillin(AllegroYN.Yes)
        End If
        BuildReloadBrd.AddCommandExit()
    End Function
    ''' <summary>
    ''' Name is "complex" + width (1 decimal) + "x" + height (1 decimal) + "a" + area (2 decimals),
    ''' with dots replaced by dashes. For example, width 1.26 and height 0.5 give
    ''' "complex1.3x0.5a0.63", which becomes "complex1-3x0-5a0-63".
    ''' </summary>
    Private Function DetermineComplexName(ByVal xPolyArtwork As XCAMDLL.XCAMPolyArtwork) As String
        Dim nameNum As Integer = 1
        DetermineComplexName = "complex"
        Dim extents As Drawing.RectangleF = xPolyArtwork.Extents(Nothing)
        DetermineComplexName &= Math.Round(extents.Width, 1)
        DetermineComplexName &= "x"
        DetermineComplexName &= Math.Round(extents.Height, 1)
        DetermineComplexName &= "a"
        DetermineComplexName &= Math.Round((extents.Height * extents.Width), 2)
        DetermineComplexName = DetermineComplexName.Replace(".", "-")
    End Function
    ''' <summary>
    ''' Counts library-level padstacks plus every land pattern's padstacks. For example, 3 library
    ''' padstacks and patterns holding 4 and 5 give 12.
    ''' </summary>
    Private Function TotalPadstacks(ByVal xLibrary As XCAMDLL.XCAMLibrary) As Integer
        TotalPadstacks = 0
        If Not xLibrary Is Nothing Then
            TotalPadstacks = CInt(xLibrary.NumPadstacks)
            If xLibrary.NumLandPatterns <> 0 Then
                Dim i As Integer = 0
                While i < xLibrary.NumLandPatterns
                    Dim xLandPattern As XCAMDLL.XCAMLandPattern
                    xLandPattern = xLibrary.FindLandPattern(i)
                    TotalPadstacks += xLandPattern.NumPadstacks()
                    i += 1
                End While
            End If
        End If
    End Function
    ''' <summary>
    ''' Progress total: the padstack count plus 2 per land pattern in the library, plus a given land
    ''' pattern's padstacks and 1. Continuing the example, 12 + 2×2 = 16. With only a land pattern
    ''' of 4 padstacks, the total is 0 + 4 + 1 = 5.
    ''' </summary>
    Private Function CalculateTotalCount(ByVal xLibrary As XCAMDLL.XCAMLibrary, ByVal xLandPattern As XCAMDLL.XCAMLandPattern) As Integer
        CalculateTotalCount = TotalPadstacks(xLibrary)
        If Not xLibrary Is Nothing Then
            CalculateTotalCount += CInt(xLibrary.NumLandPatterns) * 2
        End If
        If Not xLandPattern Is Nothing Then
            CalculateTotalCount += xLandPattern.NumPadstacks + 1
        End If
    End Function
    ''' <summary>
    ''' Runs after all parts are imported, so symbols added during any part's import are built too.
    ''' </summary>
    Private Sub BuildShapeSymbols(ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig)
        If Not _ShapeSymbols Is Nothing Then
            For Each ShapeSymbol In _ShapeSymbols
                ShapeSymbol.Build(aOutputConfig)
            Next
        End If
    End Sub
    Private Sub BuildPadstacks(ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig)
        If Not Padstacks Is Nothing Then
            For Each padstack In Padstacks
                padstack.Build(aOutputConfig)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Import passes properties to these ByRef parameters, so VB copies their final values back
    ''' through the setters on return; a list created or replaced here ends up in the library's
    ''' fields.
    ''' </summary>
    Private Sub BuildParts(ByVal xLibrary As XCAMDLL.XCAMLibrary, ByRef Padstacks As List(Of AllegroPadstack), _
                           ByRef ShapeSymbols As List(Of AllegroShapeSymbol), _
                           ByRef DeviceFiles As List(Of AllegroDeviceFile), _
                           ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig)
        ' A library with no land patterns adds no parts and leaves the progress bar untouched.
        If xLibrary.NumLandPatterns <> 0 Then
            Dim TotalPadstacks As Integer = CalculateTotalCount(xLibrary, Nothing)
            Dim Current As Integer = 0
            Dim i As Integer = 0
            While i < xLibrary.NumLandPatterns
                Dim xLandPattern As XCAMDLL.XCAMLandPattern
                xLandPattern = xLibrary.FindLandPattern(i)
                Dim Part As New AllegroPart(aOutputConfig.LibraryDirectory, xLandPattern.Name, AllegroScriptFileType.Dra, aOutputConfig)
                ' Current is handed to each part's import along with the shared lists; the running
                ' progress reported next is whatever value it holds afterwards.
                Part.Import(xLandPattern, Padstacks, ShapeSymbols, DeviceFiles, aOutputConfig, Current)
                Me.Add(Part)
                UpdateProgress_TS(ProgressBar, TotalPadstacks, Current)
                i += 1
            End While
            ' Forces the bar to full once every land pattern is done.
            UpdateProgress_TS(ProgressBar, TotalPadstacks, TotalPadstacks)
        End If
    End Sub
    ''' <summary>
    ''' Order matters: parts are imported first because they fill the shared lists, the batch file
    ''' then lists what was collected, and the symbols and padstacks are built last.
    ''' </summary>
    Public Sub Import(ByVal xLibrary As XCAMDLL.XCAMLibrary, ByVal aOutputConfig As AllegroOutputConfig)
        Me.BuildParts(xLibrary, Me.Padstacks, Me.ShapeSymbols, Me.DeviceFiles, aOutputConfig)
        BatchFile = BuildBatchFile(Me.Parts, Me.Padstacks, Me.ShapeSymbols, aOutputConfig)
        UnnamedBrd = BuildUnnamedBrd(aOutputConfig)
        ReloadBrd = BuildReloadBrd(aOutputConfig)
        BuildShapeSymbols(aOutputConfig)
        BuildPadstacks(aOutputConfig)
    End Sub
    ''' <summary>
    ''' Single-pattern import: progress jumps straight to full after the part is imported, and no
    ''' board scripts are built.
    ''' </summary>
    Public Sub Import(ByVal xLandPattern As XCAMDLL.XCAMLandPattern, ByVal aOutputConfig As AllegroOutputConfig)
        Dim TotalPadstacks As Integer = CalculateTotalCount(Nothing, xLandPattern)
        Dim Current As Integer = 0
        Dim Part As New AllegroPart(aOutputConfig.LibraryDirectory, xLandPattern.Name, AllegroScriptFileType.Dra, aOutputConfig)
        Part.Import(xLandPattern, Padstacks, ShapeSymbols, DeviceFiles, aOutputConfig, Current)
        Me.Add(Part)
        UpdateProgress_TS(ProgressBar, TotalPadstacks, TotalPadstacks)
        BatchFile = BuildBatchFile(Me.Parts, Me.Padstacks, Me.ShapeSymbols, aOutputConfig)
        BuildShapeSymbols(aOutputConfig)
        BuildPadstacks(aOutputConfig)
    End Sub
    ''' <summary>
    ''' Sums padstacks, device files and parts, treating Nothing lists as empty; shape symbols are
    ''' not counted.
    ''' </summary>
    Private Function CalculateTotal(ByVal Padstacks As List(Of AllegroPadstack), _
                                    ByVal DeviceFiles As List(Of AllegroDeviceFile), _
                                    ByVal Parts As List(Of AllegroPart)) As Integer
        Dim CurrentTotal As Integer = 0
        If Not Padstacks Is Nothing Then
            CurrentTotal = CurrentTotal + Padstacks.Count
        End If
        If Not DeviceFiles Is Nothing Then
            CurrentTotal = CurrentTotal + DeviceFiles.Count
        End If
        If Not Parts Is Nothing Then
            CurrentTotal = CurrentTotal + Parts.Count
        End If
        CalculateTotal = CurrentTotal
    End Function
    ''' <summary>
    ''' Fills the library directory from the objects built by Import; the whole directory is deleted
    ''' first, so any other files in it are lost.
    ''' </summary>
    Public Sub Write()
        Dim Current As Integer = 0
        Dim Total As Integer = CalculateTotal(Padstacks, DeviceFiles, Parts)
        If IO.Directory.Exists(Config.LibraryDirectory) Then
            FileIO.FileSystem.DeleteDirectory(Config.LibraryDirectory, FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If
        Threading.Thread.Sleep(500)
        IO.Directory.CreateDirectory(Config.LibraryDirectory)
        If Not BatchFile Is Nothing Then
            BatchFile.Write()
        End If
        If Not UnnamedBrd Is Nothing Then
            UnnamedBrd.Write()
        End If
        If Not ReloadBrd Is Nothing Then
            ReloadBrd.Write()
        End If
        ' Files are written in a fixed order: batch and board scripts, padstacks, shape symbols,
        ' device files, then parts. Current advances only for the items counted by CalculateTotal.
        If Not Padstacks Is Nothing Then
            UpdateProgress_TS(ProgressBar, Total, Current)
            For Each Padstack In Padstacks
                Padstack.Write(WizardVersion)
                UpdateProgress_TS(ProgressBar, Total, Current)
                Current += 1
            Next
        End If
        ' Shape symbols report progress without advancing Current, matching their absence from the
        ' total.
        If Not ShapeSymbols Is Nothing Then
            For Each ShapeSymbol In ShapeSymbols
                ShapeSymbol.Write(WizardVersion)
                UpdateProgress_TS(ProgressBar, Total, Current)
            Next
        End If
        If Not DeviceFiles Is Nothing Then
            For Each DeviceFile In DeviceFiles
                DeviceFile.Write()
                UpdateProgress_TS(ProgressBar, Total, Current)
                Current = Current + 1
            Next
        End If
        If Not Parts Is Nothing Then
            For Each Part In Parts
                Part.Write(WizardVersion)
                UpdateProgress_TS(ProgressBar, Total, Current)
                Current = Current + 1
            Next
        End If
        ' Sets the bar to full even when every list was empty.
        UpdateProgress_TS(ProgressBar, Total, Total)
        Dim cConfig As AllegroOutputConfig = CType(Config, AllegroOutputConfig)
        ' When import is enabled, runs Allegroload.bat from the library directory and blocks until
        ' the process exits.
        If cConfig.AllegroImport Then
            Dim Allegroload As New Process
            Allegroload.StartInfo.FileName = IO.Path.Combine(cConfig.LibraryDirectory, "Allegroload.bat")
            Allegroload.StartInfo.WorkingDirectory = cConfig.LibraryDirectory
            Allegroload.Start()
            Allegroload.WaitForExit()
            Allegroload.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' The config supplies the output directory and the import switch used by Write; the progress
    ''' bar is optional.
    ''' </summary>
    Public Sub New(ByVal ConfigFormat As OutputFormatConfig, Optional ByVal tProgressBar As Windows.Forms.ProgressBar = Nothing)
        Config = ConfigFormat
        ProgressBar = tProgressBar
    End Sub
End Class
