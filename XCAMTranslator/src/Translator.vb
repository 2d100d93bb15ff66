' Converts XCAM land patterns into CADSTAR ASCII library files (.cpa), plus a comma-separated
' alpha-pin file (.csv) for patterns whose pin names are not all digits. CADSTARTranslator first
' builds a list of CADSTARLibrary objects from a whole XCAM model or a single library, then
' Translate_CADSTAR_To_File writes each one. A CADSTARLibrary holds a header, assignments and a
' CADSTARAsciiLibrary; that library pairs a folder hierarchy with symbol definitions, and folders
' refer to definitions by a shared running symbol number. Output is nested parenthesised blocks,
' and every writer takes the Indent counter ByRef, raising it after an opening line and lowering
' it before the matching ")".
Imports PrilaRo
Imports ConfigDLL
Imports XCAMDLL
Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' Holds symbol definitions in insertion order and gives each one a sequential number as it is
''' added.
''' </summary>
Public Class CADSTARSymbolDefinitions
    Inherits PCBAtom

#Region "Variables"
    Private _SymbolDefinitions As List(Of CADSTARSymbolDefinition)
    ''' <summary>
    ''' Next number to hand out; as an Integer it starts at 0, so the first definition added gets
    ''' number 0.
    ''' </summary>
    Private _CurrentSymbolNumber As Integer
#End Region

#Region "Properties"
    Public Property SymbolDefinitions() As List(Of CADSTARSymbolDefinition)
        Get
            Return _SymbolDefinitions
        End Get
        Set(ByVal Value As List(Of CADSTARSymbolDefinition))
            _SymbolDefinitions = Value
        End Set
    End Property
    Public Property CurrentSymbolNumber() As Integer
        Get
            Return _CurrentSymbolNumber
        End Get
        Set(ByVal Value As Integer)
            _CurrentSymbolNumber = Value
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' The number is stamped onto the definition before the counter moves on, so
    ''' CADSTARAsciiLibrary.Add can read CurrentSymbolNumber beforehand and know which number this
    ''' definition will get.
    ''' </summary>
    Public Sub Add(ByVal SymbolDefinition As CADSTARSymbolDefinition)
        SymbolDefinition.SymbolNumber = CurrentSymbolNumber
        CurrentSymbolNumber = CurrentSymbolNumber + 1
        If (SymbolDefinitions Is Nothing) Then
            SymbolDefinitions = New List(Of CADSTARSymbolDefinition)
        End If
        SymbolDefinitions.Add(SymbolDefinition)
    End Sub

    Public Sub GenerateDefaultInfo()

    End Sub

    ''' <summary>
    ''' Writes each definition at the same indent, in the order they were added; writes nothing when
    ''' no definition has been added.
    ''' </summary>
    Public Overloads Sub Write(ByVal CADSTARFile As StreamWriter, ByRef Indent As Integer)
        If (Not SymbolDefinitions Is Nothing) Then
            For Each SymbolDefinition As CADSTARSymbolDefinition In SymbolDefinitions
                SymbolDefinition.Write(CADSTARFile, Indent)
            Next
        End If
    End Sub
#End Region

#Region "Reading"

#End Region

#Region "Constructors/Destructors"
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        GenerateDefaultInfo()
    End Sub
#End Region
End Class
''' <summary>
''' Builds the "(LIBRARY" block, which pairs the folder hierarchy with the numbered symbol
''' definitions.
''' </summary>
Public Class CADSTARAsciiLibrary
    Inherits PCBAtom

#Region "Variables"
    Private _Hierarchy As CADSTARHierarchy
    Private _SymbolDefinitions As CADSTARSymbolDefinitions
#End Region

#Region "Properties"
    Public Property Hierarchy() As CADSTARHierarchy
        Get
            Return _Hierarchy
        End Get
        Set(ByVal Value As CADSTARHierarchy)
            _Hierarchy = Value
        End Set
    End Property
    Public Property SymbolDefinitions() As CADSTARSymbolDefinitions
        Get
            Return _SymbolDefinitions
        End Get
        Set(ByVal Value As CADSTARSymbolDefinitions)
            _SymbolDefinitions = Value
        End Set
    End Property    
#End Region

#Region "Methods"
    ''' <summary>
    ''' The hierarchy is created here because Add calls Hierarchy.Find without a null check, so Add
    ''' relies on this having run.
    ''' </summary>
    Public Sub GenerateDefaultInfo()
        Hierarchy = New CADSTARHierarchy(Format, ReadUnits, StoreUnits, ExtractUnits)

    End Sub


    ''' <summary>
    ''' Files a definition under FolderName, creating a Normal folder on first use, and stores the
    ''' definition under the same number the folder records.
    ''' </summary>
    Public Sub Add(ByVal SymbolDefinition As CADSTARSymbolDefinition, ByVal FolderName As String)
        If (SymbolDefinitions Is Nothing) Then
            SymbolDefinitions = New CADSTARSymbolDefinitions(Format, ReadUnits, StoreUnits, ExtractUnits)
        End If
        ' Read before SymbolDefinitions.Add, which assigns this value and then increments it;
        ' reading it afterwards would point the folder at the next, still unused number.
        Dim SymbolNumber As Integer = SymbolDefinitions.CurrentSymbolNumber
        ' A folder with this name is reused when found; otherwise a new one is created below, so
        ' several patterns can share one folder.
        Dim xFolder As CADSTARFolder = Hierarchy.Find(FolderName)
        If (Not xFolder Is Nothing) Then
            xFolder.Add(SymbolNumber)
        Else
            xFolder = New CADSTARFolder(CADSTARFolderType.Normal, FolderName, Format, ReadUnits, StoreUnits, ExtractUnits)
            xFolder.Add(SymbolNumber)
            Hierarchy.Add(xFolder)
        End If
        SymbolDefinitions.Add(SymbolDefinition)

    End Sub
    ''' <summary>
    ''' The hierarchy is written before the definitions, and both sit one level deeper than the
    ''' "(LIBRARY" line; Indent returns to its entry value before the closing ")".
    ''' </summary>
    Public Overloads Sub Write(ByVal CADSTARFile As StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine("(LIBRARY")
        Indent = Indent + 1
        If (Not Hierarchy Is Nothing) Then
            Hierarchy.Write(CADSTARFile, Indent)
        End If
        If (Not SymbolDefinitions Is Nothing) Then
            SymbolDefinitions.Write(CADSTARFile, Indent)
        End If
        Indent = Indent - 1
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine(")")
    End Sub

#End Region

#Region "Reading"

#End Region

#Region "Constructors/Destructors"
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        GenerateDefaultInfo()
    End Sub
#End Region

End Class
''' <summary>
''' Base for symbol elements, tagged with an element type, that each derived class must be able to
''' default and write.
''' </summary>
Public MustInherit Class CADSTARSymbolElement
    Inherits PCBAtom

#Region "Variables"
    Private _Type As CADSTARSymbolElementType
#End Region

#Region "Properties"
    Public Property Type() As CADSTARSymbolElementType
        Get
            Return _Type
        End Get
        Set(ByVal Value As CADSTARSymbolElementType)
            _Type = Value
        End Set
    End Property
#End Region

#Region "Methods"
    Public MustOverride Sub GenerateDefaultInfo()
    Public MustOverride Overloads Sub Write(ByVal CADSTARFile As StreamWriter, ByRef Indent As Integer)
#End Region

#Region "Constructors/Destructors"
    ''' <summary>
    ''' GenerateDefaultInfo is overridable and is called from this base constructor, so a derived
    ''' override runs before the derived constructor body and cannot rely on fields that body sets.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        GenerateDefaultInfo()
    End Sub
#End Region

End Class
''' <summary>
''' One land pattern's pin names, used to map pin positions to alphanumeric names.
''' </summary>
Public Class CADSTARAlphaPinPart

#Region "Variables"
    Private _Name As String
    Private _AlphaPins As List(Of String)
#End Region

#Region "Properties"
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property
    Public Property AlphaPins() As List(Of String)
        Get
            Return _AlphaPins
        End Get
        Set(ByVal Value As List(Of String))
            _AlphaPins = Value
        End Set
    End Property
#End Region

#Region "Methods"
    Public Sub Add(ByVal AlphaPin As String)
        If (AlphaPins Is Nothing) Then
            AlphaPins = New List(Of String)
        End If
        AlphaPins.Add(AlphaPin)
    End Sub
    ''' <summary>
    ''' Takes the pattern's name and copies its pin names in list order; with no pins it keeps only
    ''' the name.
    ''' </summary>
    Public Sub Import(ByVal xLandPattern As XCAMLandPattern)
        Name = xLandPattern.Name
        If (Not xLandPattern.Pins Is Nothing AndAlso Not xLandPattern.Pins.Pins Is Nothing) Then
            For Each xPin As XCAMPin In xLandPattern.Pins.Pins
                Add(xPin.Name)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Writes one line per pin as Name,Index,PinName, with Index counting from 1 in list order; for
    ''' part "U1" with pins "A","B" it writes "U1,1,A" then "U1,2,B".
    ''' </summary>
    Public Sub Write(ByVal AlphaPinWriter As StreamWriter)
        Dim Index As Integer = 1
        For Each AlphaPin As String In AlphaPins
            AlphaPinWriter.WriteLine(Name + "," + CStr(Index) + "," + AlphaPin)
            Index = Index + 1
        Next
    End Sub
#End Region

#Region "Constructors/Destructors"
#End Region
End Class
''' <summary>
''' Collects alpha-pin parts from several land patterns so they can go into a single .csv file.
''' </summary>
Public Class CADSTARAlphaPinFile
#Region "Variables"
    Private _AlphaPinParts As List(Of CADSTARAlphaPinPart)
#End Region

#Region "Properties"
    Public Property AlphaPinParts() As List(Of CADSTARAlphaPinPart)
        Get
            Return _AlphaPinParts
        End Get
        Set(ByVal Value As List(Of CADSTARAlphaPinPart))
            _AlphaPinParts = Value
        End Set
    End Property
#End Region

#Region "Methods"
    Public Sub Add(ByVal AlphaPinPart As CADSTARAlphaPinPart)
        If (AlphaPinParts Is Nothing) Then
            AlphaPinParts = New List(Of CADSTARAlphaPinPart)
        End If
        AlphaPinParts.Add(AlphaPinPart)
    End Sub
    Public Sub Add(ByVal xLandPattern As XCAMLandPattern)
        Dim xAlphaPinPart As New CADSTARAlphaPinPart
        xAlphaPinPart.Import(xLandPattern)
        Add(xAlphaPinPart)
    End Sub

    ''' <summary>
    ''' Creating the StreamWriter with a file name replaces any existing file, and parts are written
    ''' in the order they were added.
    ''' </summary>
    Public Sub Write(ByVal Filename As String)
        Dim xWriter As New StreamWriter(Filename)
        For Each xAlphaPinPart As CADSTARAlphaPinPart In AlphaPinParts
            xAlphaPinPart.Write(xWriter)
        Next
        xWriter.Close()
    End Sub
#End Region

#Region "Constructors/Destructors"
#End Region
End Class
''' <summary>
''' One CADSTAR output library: the .cpa content, a part count used for reporting, and an optional
''' alpha-pin file.
''' </summary>
Public Class CADSTARLibrary
    Inherits PCBFormatStructure

#Region "Variables"
    Private _LibraryName As String
    ''' <summary>
    ''' Increased once for each symbol added through Add; the translator adds it to
    ''' NumPartsTranslated after writing.
    ''' </summary>
    Private _NumParts As Integer
    Private _Config As CADSTAROutputConfig
    Private _Header As CADSTARHeader
    Private _Assignments As CADSTARAssignments
    Private _Library As CADSTARAsciiLibrary
    Private _AlphaPinFile As CADSTARAlphaPinFile
#End Region

#Region "Properties"
    Public Property LibraryName() As String
        Get
            Return _LibraryName
        End Get
        Set(ByVal Value As String)
            _LibraryName = Value
        End Set
    End Property

    Public Property NumParts() As Integer
        Get
            Return _NumParts
        End Get
        Set(ByVal Value As Integer)
            _NumParts = Value
        End Set
    End Property

    Public Property Config() As CADSTAROutputConfig
        Get
            Return _Config
        End Get
        Set(ByVal Value As CADSTAROutputConfig)
            _Config = Value
        End Set
    End Property
    Public Property Header() As CADSTARHeader
        Get
            Return _Header
        End Get
        Set(ByVal Value As CADSTARHeader)
            _Header = Value
        End Set
    End Property
    Public Property Assignments() As CADSTARAssignments
        Get
            Return _Assignments
        End Get
        Set(ByVal Value As CADSTARAssignments)
            _Assignments = Value
        End Set
    End Property
    Public Property Library() As CADSTARAsciiLibrary
        Get
            Return _Library
        End Get
        Set(ByVal Value As CADSTARAsciiLibrary)
            _Library = Value
        End Set
    End Property
    Public Property AlphaPinFile() As CADSTARAlphaPinFile
        Get
            Return _AlphaPinFile
        End Get
        Set(ByVal Value As CADSTARAlphaPinFile)
            _AlphaPinFile = Value
        End Set
    End Property
#End Region

#Region "Methods"
    Public Sub Add(ByVal SymbolDefinition As CADSTARSymbolDefinition, ByVal FolderName As String)
        If (Library Is Nothing) Then
            Library = New CADSTARAsciiLibrary(Format, ReadUnits, StoreUnits, ExtractUnits)
        End If
        Library.Add(SymbolDefinition, FolderName)
        NumParts = NumParts + 1
    End Sub

    ''' <summary>
    ''' Assignments is built from Config, so Config must be set before this runs, as the constructor
    ''' does. AlphaPinFile starts as Nothing, so a .csv is produced only when some imported pattern
    ''' needs one.
    ''' </summary>
    Public Sub GenerateDefaultInfo()
        Header = New CADSTARHeader(Format, ReadUnits, StoreUnits, ExtractUnits)
        Assignments = New CADSTARAssignments(Config, Format, ReadUnits, StoreUnits, ExtractUnits)
        Library = New CADSTARAsciiLibrary(Format, ReadUnits, StoreUnits, ExtractUnits)
        AlphaPinFile = Nothing
    End Sub
    ''' <summary>
    ''' Returns True as soon as one pin name fails the all-digits pattern and stops there; pins
    ''' "1","2","A1" give True at the third pin. A pattern with no pin list gives False.
    ''' </summary>
    Private Function DetermineIfAlphaPins(ByVal xLandPattern As XCAMLandPattern) As Boolean
        Dim Result As Boolean
        If Not xLandPattern.Pins Is Nothing AndAlso Not xLandPattern.Pins.Pins Is Nothing Then
            Dim Index As Integer = 0
            Dim Pins As List(Of XCAMPin) = xLandPattern.Pins.Pins
            ' Anchored at both ends, so "12" matches but "1A", "A1" and "" do not, and each of
            ' those counts as an alpha pin.
            Dim PinNumPattern As New String("^\d+$")
            ' The loop condition includes Not Result, so it ends at the first non-numeric name.
            While Index < Pins.Count And Not Result
                Dim xPin As XCAMPin = Pins.Item(Index)
                If Not System.Text.RegularExpressions.Regex.IsMatch(xPin.Name, PinNumPattern) Then
                    Result = True
                End If
                Index = Index + 1
            End While
        End If
        DetermineIfAlphaPins = Result
    End Function

    ''' <summary>
    ''' The symbol definition is converted using the code and layer definitions held by Assignments,
    ''' so Assignments must already exist from GenerateDefaultInfo.
    ''' </summary>
    Public Sub Import(ByVal xLandPattern As XCAMLandPattern, ByVal FolderName As String)
        Dim xSymbolDefinition As CADSTARSymbolDefinition = New CADSTARSymbolDefinition(Format, ReadUnits, StoreUnits, ExtractUnits)
        xSymbolDefinition.Import(xLandPattern, Assignments.CodeDefinitions, Assignments.LayerDefinitions)
        Add(xSymbolDefinition, FolderName)
        ' A pattern is added to the .csv only when it has a non-numeric pin name; a pattern whose
        ' pin names are all numeric adds no line.
        If DetermineIfAlphaPins(xLandPattern) Then
            If AlphaPinFile Is Nothing Then
                AlphaPinFile = New CADSTARAlphaPinFile
            End If
            AlphaPinFile.Add(xLandPattern)
        End If
    End Sub
    ''' <summary>
    ''' Imports land patterns by index, from 0 to NumLandPatterns - 1, and files each one in a
    ''' folder named after the XCAM library.
    ''' </summary>
    Public Sub Import(ByVal xLibrary As XCAMLibrary)
        For LandPatternNum As Integer = 0 To xLibrary.NumLandPatterns - 1
            Dim xLandPattern As XCAMLandPattern = xLibrary.FindLandPattern(LandPatternNum)
            Import(xLandPattern, xLibrary.Name)
        Next
    End Sub

    ''' <summary>
    ''' Writes &lt;LibraryDirectory&gt;\&lt;LibraryName&gt;.cpa as one "(CADSTARPCB" block
    ''' containing, in order, the header, assignments and library blocks, each written only when
    ''' present.
    ''' </summary>
    Public Sub Write()
        Dim Indent As Integer = 0
        ' Path.Combine joins the configured directory with the file name; the directory must
        ' already exist, which Translate_CADSTAR_To_File ensures.
        Dim CpaFile As New StreamWriter(Path.Combine(Config.LibraryDirectory, LibraryName + ".cpa"))
        CADSTARFunctions.IndentAscii(CpaFile, Indent)
        CpaFile.WriteLine("(CADSTARPCB")
        Indent = Indent + 1
        If (Not Header Is Nothing) Then
            Header.Write(CpaFile, Indent)
        End If
        If (Not Assignments Is Nothing) Then
            Assignments.Write(CpaFile, Indent)
        End If
        If (Not Library Is Nothing) Then
            Library.Write(CpaFile, Indent)
        End If
        Indent = Indent - 1
        CADSTARFunctions.IndentAscii(CpaFile, Indent)
        CpaFile.WriteLine(")")
        ' The .cpa file is closed before the .csv is written; the .csv uses the same base name in
        ' the same directory.
        CpaFile.Close()
        If Not AlphaPinFile Is Nothing Then
            AlphaPinFile.Write(Path.Combine(Config.LibraryDirectory, LibraryName + ".csv"))
        End If

    End Sub

#End Region

#Region "Constructors/Destructors"
    Public Sub New(ByVal ConfigFormat As CADSTAROutputConfig)
        ' Every library is created for CADSTAR with millimetre units.
        MyBase.New(PCBFormat.CADSTAR, Units.Millimeters, PrilaRo.Units.Millimeters, Units.Millimeters)
        Config = ConfigFormat
        GenerateDefaultInfo()
    End Sub
#End Region
End Class
''' <summary>
''' Turns XCAM data into CADSTARLibrary objects and writes them out, reporting status and the
''' running part count.
''' </summary>
Public Class CADSTARTranslator
    Inherits Translator

#Region "Variables"

#End Region

#Region "Properties"

#End Region

#Region "Methods"
    ''' <summary>
    ''' Appends to CADSTAR rather than replacing it, creating the list only when it is Nothing; when
    ''' xXCAM is Nothing the list is left unchanged.
    ''' </summary>
    Public Overloads Sub Translate_XCAM_To_CADSTAR(ByVal xXCAM As XCAM, ByRef CADSTAR As List(Of CADSTARLibrary), ByVal cOutputConfig As CADSTAROutputConfig)
        If (Not xXCAM Is Nothing) Then
            ' Extract units of the whole model are switched to millimetres first, to match the
            ' millimetre libraries built below.
            xXCAM.ChangeUnits(UnitType.Extract, Units.Millimeters, RecursionType.Recurse)
            DisplayStatus_TS(TranslationStatus.StructuringInput)
            If (Not xXCAM.Libraries Is Nothing) Then
                For Each xLibrary As XCAMLibrary In xXCAM.Libraries
                    ' With LibraryGenerate, each XCAM library becomes one CADSTAR library named
                    ' after it. Otherwise each land pattern becomes its own library, named after
                    ' the pattern, with its symbol in a folder called "root".
                    If cOutputConfig.LibraryGenerate Then
                        Dim cLibrary As New CADSTARLibrary(cOutputConfig)
                        cLibrary.ReadUnits = Units.Millimeters
                        cLibrary.StoreUnits = Units.Millimeters
                        cLibrary.ExtractUnits = Units.Millimeters
                        cLibrary.LibraryName = xLibrary.Name
                        cLibrary.Import(xLibrary)
                        If (CADSTAR Is Nothing) Then
                            CADSTAR = New List(Of CADSTARLibrary)
                        End If
                        CADSTAR.Add(cLibrary)
                    Else
                        For LandPatternNum As Integer = 0 To xLibrary.NumLandPatterns - 1
                            Dim xLandPattern As XCAMLandPattern = xLibrary.FindLandPattern(LandPatternNum)
                            Dim cLibrary As New CADSTARLibrary(cOutputConfig)
                            cLibrary.ReadUnits = Units.Millimeters
                            cLibrary.StoreUnits = Units.Millimeters
                            cLibrary.ExtractUnits = Units.Millimeters
                            cLibrary.LibraryName = xLandPattern.Name
                            cLibrary.Import(xLandPattern, "root")
                            If (CADSTAR Is Nothing) Then
                                CADSTAR = New List(Of CADSTARLibrary)
                            End If
                            CADSTAR.Add(cLibrary)
                        Next
                    End If
                Next
            End If
            ' Top-level land patterns always become one library each, whatever LibraryGenerate
            ' says; for example, two libraries plus three loose patterns with LibraryGenerate on
            ' give five entries.
            If Not xXCAM.LandPatterns Is Nothing Then
                For Each LandPattern As XCAMLandPattern In xXCAM.LandPatterns
                    Dim Library As New CADSTARLibrary(cOutputConfig)
                    Library.ReadUnits = Units.Millimeters
                    Library.StoreUnits = Units.Millimeters
                    Library.ExtractUnits = Units.Millimeters
                    Library.LibraryName = LandPattern.Name
                    Library.Import(LandPattern, "root")
                    If (CADSTAR Is Nothing) Then
                        CADSTAR = New List(Of CADSTARLibrary)
                    End If
                    CADSTAR.Add(Library)
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Single-library entry point. It does not call ChangeUnits and adds a library only when
    ''' LibraryGenerate is set; otherwise the list is left unchanged.
    ''' </summary>
    Public Overloads Sub Translate_XCAM_To_CADSTAR(ByVal xLibrary As XCAMLibrary, ByRef CADSTAR As List(Of CADSTARLibrary), ByVal eOutputConfig As CADSTAROutputConfig)
        If (Not xLibrary Is Nothing) Then
            DisplayStatus_TS(TranslationStatus.StructuringInput)
            If eOutputConfig.LibraryGenerate Then
                Dim cLibrary As New CADSTARLibrary(eOutputConfig)
                cLibrary.LibraryName = xLibrary.Name
                cLibrary.Import(xLibrary)
                If (CADSTAR Is Nothing) Then
                    CADSTAR = New List(Of CADSTARLibrary)
                End If
                CADSTAR.Add(cLibrary)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes every library in list order, creating its output directory, with any missing parent
    ''' directories, when it does not exist yet.
    ''' </summary>
    Public Overloads Sub Translate_CADSTAR_To_File(ByVal CADSTAR As List(Of CADSTARLibrary))
        If Not CADSTAR Is Nothing Then
            DisplayStatus_TS(TranslationStatus.WritingOutput)
            For Each Library As CADSTARLibrary In CADSTAR
                If Not Directory.Exists(Library.Config.LibraryDirectory) Then
                    Directory.CreateDirectory(Library.Config.LibraryDirectory)
                End If
                Library.ProgressBar = Me.ProgressBar
                Library.Write()
                ' The total grows by the number of symbols each library recorded while importing,
                ' not by the number of files written.
                NumPartsTranslated = NumPartsTranslated + Library.NumParts
            Next
        End If
    End Sub
#End Region

#Region "Constructors/Destructors"
#End Region

End Class
