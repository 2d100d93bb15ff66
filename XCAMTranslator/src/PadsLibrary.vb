' Holds a library of parts, each pairing a PartType with a PartDecal under one name, and moves
' them between ".p"/".d" text library files and the XCAMLibrary model. Load scans both files,
' records each entry's name and byte range, and merges entries into Parts by name through
' FindPart; Read then has every part read its own contents. Import and Export convert to and from
' XCAMLibrary land patterns, and Export reports progress through optional controls, marshalled
' onto their UI thread. Write emits either one file pair for the whole library or one pair per
' part. Option Compare Text makes the = operator case-insensitive, and FindPart's name matching
' depends on this.
Option Compare Text
Option Strict On
Option Explicit On

Imports System.IO
Imports XCAMDLL
Imports PrilaRo
Imports ConfigDLL

'
' *** PADSLibraryClass
Public Class PadsLibrary
    Inherits PcbAtom


    ' *** Application Version  
    Private pl_WizardVersion As String
    ''' <summary>
    ''' When non-empty, Write appends a *REMARK* line ending with this value after the *END* footer
    ''' of every file it produces.
    ''' </summary>
    Public Property WizardVersion() As String
        Get
            Return pl_WizardVersion
        End Get
        Set(ByVal value As String)
            pl_WizardVersion = value
        End Set
    End Property

    ' *** Name of Library
    Private pl_Name As String
    Public Property Name() As String
        Get
            Return pl_Name
        End Get
        Set(ByVal value As String)
            pl_Name = value
        End Set
    End Property

    ' *** Name of Land Pattern
    Private pl_LandPatternName As String
    ''' <summary>
    ''' When set, the single-file decal library is named after this value instead of the library
    ''' name. It is ignored when Write produces one file per part.
    ''' </summary>
    Public Property LandPatternName() As String
        Get
            Return pl_LandPatternName
        End Get
        Set(ByVal value As String)
            pl_LandPatternName = value
        End Set
    End Property

    ' *** Name of Device
    Private pl_DeviceName As String
    ''' <summary>
    ''' When set, the single-file part-type library is named after this value instead of the library
    ''' name. It is ignored when Write produces one file per part.
    ''' </summary>
    Public Property DeviceName() As String
        Get
            Return pl_DeviceName
        End Get
        Set(ByVal value As String)
            pl_DeviceName = value
        End Set
    End Property

    ' *** Progress Bar 
    Private _ProgressBar As ProgressBar
    ''' <summary>
    ''' Optional. When Nothing, UpdateProgress_TS does nothing, so the library can be used without a
    ''' form.
    ''' </summary>
    Public Property ProgressBar() As ProgressBar
        Get
            Return _ProgressBar
        End Get
        Set(ByVal value As ProgressBar)
            _ProgressBar = value
        End Set
    End Property

    ' *** Status Messages
    Private _lblStatus As Label
    ''' <summary>
    ''' Optional. When Nothing, DisplayStatus_TS does nothing.
    ''' </summary>
    Public Property lblStatus() As Label
        Get
            Return _lblStatus
        End Get
        Set(ByVal value As Label)
            _lblStatus = value
        End Set
    End Property

    ' *** List of Parts (a part has a PartType and PartDecal in PADS) 
    Private pl_Parts As List(Of PadsLibraryPart)
    ''' <summary>
    ''' Stays Nothing until the first Add, so Num_Parts, FindPart, Export, UnrollPadstacks,
    ''' RemoveOversizedPads and Write all test for Nothing before using it.
    ''' </summary>
    Public Property Parts() As List(Of PadsLibraryPart)
        Get
            Return pl_Parts
        End Get
        Set(ByVal value As List(Of PadsLibraryPart))
            pl_Parts = value
        End Set
    End Property

    ' *** PADS Version  
    Private pl_PartTypeVersion As PadsVersion
    ''' <summary>
    ''' Add rejects a PartType whose version differs from this one. New parts are built with it, and
    ''' Write passes it to each PartType. LoadPartTypes overwrites it with the V4 value when it
    ''' reads the header.
    ''' </summary>
    Public Property PartTypeVersion() As PadsVersion
        Get
            Return pl_PartTypeVersion
        End Get
        Set(ByVal value As PadsVersion)
            pl_PartTypeVersion = value
        End Set
    End Property

    ' *** PADS Version  
    Private pl_PartDecalVersion As PadsVersion
    ''' <summary>
    ''' Add rejects a PartDecal whose version differs from this one. New parts are built with it,
    ''' and LoadPartDecals overwrites it with the V4 value when it reads the header.
    ''' </summary>
    Public Property PartDecalVersion() As PadsVersion
        Get
            Return pl_PartDecalVersion
        End Get
        Set(ByVal value As PadsVersion)
            pl_PartDecalVersion = value
        End Set
    End Property

    ' *** PADS Version  
    Private pl_Version As PadsVersion
    ''' <summary>
    ''' Selects the header strings that Write puts at the top of each file. For values other than
    ''' the three library versions, the header builders return Nothing.
    ''' </summary>
    Public Property Version() As PadsVersion
        Get
            Return pl_Version
        End Get
        Set(ByVal value As PadsVersion)
            pl_Version = value
        End Set
    End Property

    ' *** File Name - PartType
    Private pl_PartTypeFilename As String
    Public Property PartTypeFilename() As String
        Get
            Return pl_PartTypeFilename
        End Get
        Set(ByVal value As String)
            pl_PartTypeFilename = value
        End Set
    End Property

    ' *** File Name - PartDecal
    Private pl_PartDecalFilename As String
    Public Property PartDecalFilename() As String
        Get
            Return pl_PartDecalFilename
        End Get
        Set(ByVal value As String)
            pl_PartDecalFilename = value
        End Set
    End Property

    ' *** Is Library Ascii or Binary
    Private pl_IsAscii As Boolean
    ''' <summary>
    ''' Only when this is False do the constructors map the requested version onto library versions.
    ''' When True, Version takes the argument unchanged and the PartType and PartDecal versions keep
    ''' their default value.
    ''' </summary>
    Public Property IsAscii() As Boolean
        Get
            Return pl_IsAscii
        End Get
        Set(ByVal value As Boolean)
            pl_IsAscii = value
        End Set
    End Property

    '
    ' *** UpdateProgress
    Private Sub UpdateProgress(ByVal Total As Integer, ByVal Count As Integer)
        ' Must run on the thread that owns ProgressBar, so callers go through UpdateProgress_TS.
        Dim percent As Double

        ' Count / Total uses floating division, so there is no integer truncation. For example,
        ' Count 3 and Total 8 give 37.5, which CInt rounds to even, giving 38.
        percent = 100.0 * (Count / Total)
        ProgressBar.Value = CInt(percent)
    End Sub

    '
    ' *** UpdateProgress_TS
    Public Delegate Sub UpdateProgressDelegate(ByVal Total As Integer, ByVal Count As Integer)
    ''' <summary>
    ''' Control.Invoke runs UpdateProgress synchronously on the control's UI thread, so Export can
    ''' report progress from a worker thread. The worker waits until the bar has been updated.
    ''' </summary>
    Private Sub UpdateProgress_TS(ByVal Total As Integer, ByVal Count As Integer)

        If ProgressBar IsNot Nothing Then
            Dim d As New UpdateProgressDelegate(AddressOf UpdateProgress)
            Dim args() As Object = {Total, Count}
            ProgressBar.Invoke(d, args)
        End If
    End Sub

    '
    ' *** DisplayStatus
    Public Delegate Sub DisplayStatusDelegate(ByVal Status As TranslationStatus)
    ''' <summary>
    ''' Turns the status value into display text through PCBFunctions. It must run on the label's UI
    ''' thread, so it is reached through DisplayStatus_TS.
    ''' </summary>
    Private Sub DisplayStatus(ByVal Status As TranslationStatus)

        lblStatus.Text = PCBFunctions.ConvertTranslationStatusToString(Status)
    End Sub

    '
    ' *** DisplayStatus_TS
    Private Sub DisplayStatus_TS(ByVal Status As TranslationStatus)

        ' Uses the same marshalling pattern as UpdateProgress_TS. The label is updated on its own
        ' thread, and the call blocks until that finishes.
        If lblStatus IsNot Nothing Then
            Dim d As New DisplayStatusDelegate(AddressOf DisplayStatus)
            Dim args() As Object = {Status}
            lblStatus.Invoke(d, args)
        End If
    End Sub

    '
    ' *** VerifyLibraryIntegrity
    Public Function VerifyLibraryIntegrity() As Boolean
        Return True
    End Function

    '
    ' *** Add a PartDecal, PartType
    Public Sub Add(ByVal Name As String,
                   ByVal PartDecal As PadsPartDecal,
                   ByVal PartType As PadsPartType,
                   ByVal Version As PadsVersion)

        ' The decal and type must both match this library's versions. If either differs, a message
        ' box is shown and nothing is added. The new part always takes the library's versions and
        ' Mils for all three unit roles.
        If PartDecal.Version = PartDecalVersion And PartType.Version = PartTypeVersion Then
            Dim NewPart As New PadsLibraryPart(PartDecalVersion, PartTypeVersion, _
                                               Units.Mils, Units.Mils, Units.Mils)
            NewPart.Name = Name
            NewPart.PartDecal = PartDecal
            NewPart.PartType = PartType
            ' Delegates to the list-level Add, which creates Parts on first use.
            Add(NewPart)
        Else
            MsgBox(My.Resources.ErrorAttemptingToAddAPartDecalOrPartTypeInOnePADSFormatToALibraryOfADifferentPADSFormat)
        End If
    End Sub

    '
    ' *** Num_Parts 
    Public Function Num_Parts() As Integer
        ' Returns 0 when Parts has never been created, so callers need not test for Nothing.
        Dim nParts As Integer
        '
        nParts = 0
        If Parts IsNot Nothing Then
            nParts = Parts.Count
        End If
        Return nParts
    End Function

    '
    ' *** PartMatch
    Dim PartFind As String = ""
    ''' <summary>
    ''' Predicate for List.Find. It can take only the item, so the name to match is passed through
    ''' the PartFind field. Under Option Compare Text the = is case-insensitive, so "SOIC8" matches
    ''' a search for "soic8". Because the search name lives in a shared field, FindPart calls on one
    ''' instance must not overlap.
    ''' </summary>
    Private Function PartMatch(ByVal Part As PadsLibraryPart) As Boolean
        Dim retVal As Boolean
        '
        retVal = False
        If Part.Name = PartFind Then
            retVal = True
        End If
        Return retVal
    End Function

    '
    ' *** FindPart
    Public Function FindPart(ByVal Name As String) As PadsLibraryPart
        ' Returns the first part in list order whose name matches, or Nothing. If several parts
        ' share a name, only the earliest is ever found.
        Dim FoundPart As PadsLibraryPart
        '
        FoundPart = Nothing
        ' PartFind has to be set before Find runs, because PartMatch reads it for every item.
        PartFind = Name
        '
        If Parts IsNot Nothing Then
            Dim udtPart As PadsLibraryPart
            udtPart = Parts.Find(AddressOf PartMatch)
            If udtPart IsNot Nothing Then
                FoundPart = udtPart
            End If
        End If
        Return FoundPart
    End Function
    '
    ' *** Add
    Public Sub Add(ByVal pPart As PadsLibraryPart)

        ' Creates the list on first use. No duplicate-name check is made here, and callers that
        ' need merging use FindPart first.
        If Parts Is Nothing Then
            Parts = New List(Of PadsLibraryPart)
        End If

        Parts.Add(pPart)
    End Sub

    '
    ' *** Import
    Public Sub Import(ByVal Library As XCAMDLL.XCAMLibrary,
                      ByVal Version As PadsVersion,
                      ByVal ExportAscii As Boolean,
                      ByVal ExtendedLayers As Boolean,
                      ByVal AlphaLoc As AlphaLocType)
        ' After copying the name, the PartType and PartDecal versions are reset to V4 only for the
        ' V4 library version. For any other version, the values chosen by the constructor are kept
        ' and given to each new part.
        Me.Name = Library.Name
        If Version = PadsVersion.PowerPCB_LibraryV4 Then
            Me.PartTypeVersion = PadsVersion.PowerPCB_LibraryPartTypesV4           ' *** Default
            Me.PartDecalVersion = PadsVersion.PowerPCB_LibraryPartDecalsV4          ' *** Default
        End If
        '
        If Library IsNot Nothing Then
            ' Walks land patterns by index from 0 to NumLandPatterns - 1. Each one becomes a new
            ' part that converts itself and is appended without a name check, so duplicate names
            ' are kept.
            For i As Integer = 0 To CInt(Library.NumLandPatterns) - 1

                Dim LandPattern As XCAMDLL.XCAMLandPattern = Library.FindLandPattern(i)
                Dim Part As PadsLibraryPart   '  *** Consolidate instances into Library
                Part = New PadsLibraryPart(PartDecalVersion, PartTypeVersion, Units.Mils, Units.Mils, Units.Mils)
                Part.Import(LandPattern, Version, ExportAscii, ExtendedLayers, AlphaLoc)
                Me.Add(Part)
            Next i
        End If
    End Sub

    '
    ' *** Export
    Public Function Export() As XCAMDLL.XCAMLibrary
        ' Progress starts at 1 and is reported once before the loop and once after each part,
        ' before incrementing. With 4 parts, the bar shows 25, 25, 50, 75 and 100.
        Dim ProgressCount As Integer = 1
        ' The result is always an XCAM-format library with Mils for reading, storing and
        ' extracting, whatever units the parts use.
        Dim NewLibrary As XCAMDLL.XCAMLibrary = New XCAMDLL.XCAMLibrary(PCBFormat.XCAM, Units.Mils, Units.Mils, Units.Mils)

        ' The new library keeps its own default name when this one has none.
        If Not Me.Name Is Nothing Then
            NewLibrary.Name = Me.Name
        End If

        ' The status is shown even when there are no parts to translate.
        DisplayStatus_TS(TranslationStatus.TranslatingData)
        If Not Parts Is Nothing Then

            UpdateProgress_TS(Parts.Count, ProgressCount)
            For Each Part In Parts
                Dim LandPattern As XCAMDLL.XCAMLandPattern = Part.Export

                NewLibrary.Add(LandPattern)

                UpdateProgress_TS(Parts.Count, ProgressCount)
                ProgressCount += 1
            Next

        End If
        Return NewLibrary
    End Function
    '
    ' *** UnrollPadstacks
    Public Sub UnrollPadstacks()
        '
        If Not Parts Is Nothing Then
            ' Each part unrolls its own padstacks. This method only walks the list.
            For Each Part In Parts
                Part.UnrollPadstacks()
            Next
        End If
    End Sub

    '
    ' *** LoadPartTypes     
    Protected Function LoadPartTypes(ByVal iDirectory As String,
                           ByVal LibraryName As String) As Boolean

        ' Reads "<LibraryName>.p" from iDirectory without parsing entry bodies. For each entry it
        ' keeps the name, file name and start/end positions, with InMemory False, so Read can
        ' fetch the contents later. If the file does not exist, the function returns True and adds
        ' nothing.
        Dim ErrorCode As ErrorCodes
        Dim line As String = ""
        Dim eof As Boolean = False
        Dim StartPosition As Long = 0
        Dim EndPosition As Long = 0
        Dim PadsPartTypeFile As String = Path.Combine(iDirectory, LibraryName + ".p")
        Dim Successful As Boolean = True

        ' *** Verify PartType file exists
        If FileIO.FileSystem.FileExists(PadsPartTypeFile) Then

            Dim Parser As PCBParser = Nothing
            Try

                ' Set before any work, so the handler reports failures as load errors.
                ErrorCode = ErrorCodes.LoadError
                ' The parser splits tokens on runs of spaces or tabs, or at end of line.
                Parser = New PCBParser(PadsPartTypeFile, "([ \t]+|$)")
                Dim PadsPartType As PadsPartType

                ' *** File Header 
                line = Parser.ReadLine
                ' Only the V4 part-type header is accepted. Any other first line throws, and the
                ' load returns False.
                If line.StartsWith("*PADS-LIBRARY-PART-TYPES-V4*") Then
                    Me.PartTypeVersion = PadsVersion.PowerPCB_LibraryPartTypesV4
                Else
                    Throw New Exception()
                End If

                If Not line.StartsWith("*PADS-LIBRARY") Then Throw New Exception()

                ' *** Part Separator
                line = Parser.ReadLine
                ' Scanning stops at the *END* footer or at end of stream, whichever comes first.
                ' StartsWith is a String method, so Option Compare Text does not make it
                ' case-insensitive.
                Do Until line.StartsWith("*END*") Or Parser.EndOfStream

                    ' *** Part Start
                    Do While line = ""

                        ' The position is captured before each read. When the loop exits,
                        ' StartPosition therefore points at the start of the entry's first
                        ' non-blank line. Each entry is expected to follow at least one blank
                        ' line, as Write produces.
                        StartPosition = Parser.Position
                        line = Parser.ReadLine
                    Loop

                    If Not line.StartsWith("*END*") Then

                        ' Entries take this library's format and units from PcbAtom.
                        PadsPartType = New PadsPartType(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                        ' *** Set File Position
                        PadsPartType.StartPosition = StartPosition
                        PadsPartType.Filename = PadsPartTypeFile
                        ' Marks the entry as located but not loaded. Its contents are read later
                        ' from StartPosition through EndPosition.
                        PadsPartType.InMemory = False

                        ' *** Name of PartType, same in PartDecal
                        With PadsPartType
                            ' The entry's name is the first token of its first line, and this name
                            ' is what pairs it with the decal of the same name.
                            Successful = Parser.Parse_String(line, .Name, StringType.NoQuotes, OptionalType.NotOptionalProp)
                        End With

                        ' *** Search for Empty Row 
                        Do Until line = ""

                            ' Skips the entry body up to the next blank line. EndPosition ends up
                            ' just after that blank line, which closes the entry's byte range.
                            line = Parser.ReadLine
                            EndPosition = Parser.Position
                        Loop

                        ' *** Set File Position
                        PadsPartType.EndPosition = EndPosition

                        ' *** Librarian
                        Dim part As PadsLibraryPart = FindPart(PadsPartType.Name)
                        ' A decal loaded earlier with the same name (compared case-insensitively)
                        ' already has a part, so the type attaches to it. Otherwise a new part is
                        ' created with the library's versions.
                        If part Is Nothing Then
                            part = New PadsLibraryPart(PartDecalVersion, PartTypeVersion, Units.Mils, Units.Mils, Units.Mils)
                            Me.Add(part)
                        End If

                        part.Name = PadsPartType.Name

                        ' A second PartType with the same name throws, and the whole file load is
                        ' reported as failed.
                        If part.PartType Is Nothing Then
                            part.PartType = PadsPartType
                        Else
                            Throw New Exception
                        End If
                    End If
                    ' Lets the UI process messages during long scans.
                    Application.DoEvents()
                Loop

                Parser.Dispose()
                ' Reached only after the whole file is scanned, so any per-entry Parse_String
                ' result is overridden here.
                Successful = True

            Catch ex As System.Threading.ThreadAbortException
                ' Rethrown so that aborting the worker thread is not reported as a file load
                ' error.
                Throw ex

            Catch ex As Exception
                ' Any other failure, including bad headers and duplicate names, is reported with
                ' the format and the file path. Parts already merged before the failure stay in
                ' Parts.
                PCBFunctions.ProcessErrorCode(ErrorCode, CStr(Format), PadsPartTypeFile)
                Successful = False
            End Try
        End If

        Return Successful
    End Function


    '
    ' *** LoadPartDecals     
    Protected Function LoadPartDecals(ByVal iDirectory As String,
                     ByVal LibraryName As String) As Boolean

        ' Mirrors LoadPartTypes for "<LibraryName>.d". Each decal's name and byte range are
        ' recorded and merged into Parts by name, and decal bodies are left for Read.
        Dim ErrorCode As ErrorCodes
        Dim line As String = ""
        Dim eof As Boolean = False
        Dim StartPosition As Long = 0
        Dim EndPosition As Long = 0
        Dim PadsPartDecalFile As String = Path.Combine(iDirectory, LibraryName + ".d")
        Dim Successful As Boolean = True

        ' *** Verify PartDecal file exists
        If FileIO.FileSystem.FileExists(PadsPartDecalFile) Then

            Dim Parser As PCBParser = Nothing
            Try

                ErrorCode = ErrorCodes.LoadError
                Parser = New PCBParser(PadsPartDecalFile, "([ \t]+|$)")
                Dim PadsPartDecal As PadsPartDecal

                ' *** File Header 
                line = Parser.ReadLine
                ' Only the V4 decal header is accepted. Any other first line makes the load return
                ' False.
                If line.StartsWith("*PADS-LIBRARY-PCB-DECALS-V4*") Then
                    Me.PartDecalVersion = PadsVersion.PowerPCB_LibraryPartDecalsV4
                Else
                    Throw New Exception()
                End If

                ' *** Part Separator
                line = Parser.ReadLine
                Do Until line.StartsWith("*END*") Or Parser.EndOfStream

                    ' *** Part Start
                    Do While line = ""

                        StartPosition = Parser.Position
                        ' As in LoadPartTypes, StartPosition is the position just before the
                        ' entry's first non-blank line.
                        line = Parser.ReadLine
                    Loop

                    If Not line.StartsWith("*END*") Then

                        PadsPartDecal = New PadsPartDecal(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                        PadsPartDecal.StartPosition = StartPosition                 ' *** Set File Position
                        PadsPartDecal.Filename = PadsPartDecalFile                  ' *** Set FileName
                        PadsPartDecal.InMemory = False

                        ' *** Name of PartDecal, same in PartType
                        With PadsPartDecal
                            Successful = Parser.Parse_String(line, .Name, StringType.NoQuotes, OptionalType.NotOptionalProp)
                        End With

                        ' *** Search for Empty Row 
                        Do Until line = ""

                            line = Parser.ReadLine
                            ' EndPosition lands just after the blank line that ends the decal
                            ' entry.
                            EndPosition = Parser.Position
                        Loop
                        PadsPartDecal.EndPosition = EndPosition

                        ' *** Librarian
                        Dim part As PadsLibraryPart = FindPart(PadsPartDecal.Name)
                        ' Attaches to the part created by a same-named PartType if there is one.
                        ' This is how a type and a decal are paired.
                        If part Is Nothing Then
                            part = New PadsLibraryPart(PartDecalVersion, PartTypeVersion, Units.Mils, Units.Mils, Units.Mils)
                            Me.Add(part)
                        End If

                        part.Name = PadsPartDecal.Name

                        ' A second decal with the same name throws and fails the load.
                        If part.PartDecal Is Nothing Then
                            part.PartDecal = PadsPartDecal
                        Else
                            Throw New Exception
                        End If
                    End If
                    Application.DoEvents()
                Loop
                Parser.Dispose()
                Successful = True

            Catch ex As System.Threading.ThreadAbortException
                Throw ex

            Catch ex As Exception
                ' Errors are reported against the decal file path. The function then returns
                ' False.
                PCBFunctions.ProcessErrorCode(ErrorCode, CStr(Format), PadsPartDecalFile)
                Successful = False
            End Try
        End If

        Return Successful
    End Function

    '
    ' *** Load      
    Public Function Load(ByVal iDirectory As String,
                         ByVal oDirectory As String,
                         ByVal LibName As String) As Boolean
        ' VB's And is not short-circuit, so decals are still scanned even when the part types
        ' fail. The result is True only if both succeed, and a missing file counts as success.
        Return LoadPartTypes(iDirectory, LibName) And LoadPartDecals(iDirectory, LibName)
    End Function

    '
    ' *** Read
    Public Function Read(ByVal iDirectory As String,
                         ByVal oDirectory As String,
                         ByVal LibName As String) As Boolean
        ' Defaults to False, so Read returns False when Load found no parts.
        Dim Successful As Boolean

        Me.Load(iDirectory, oDirectory, LibName)

        Dim nParts As Integer = Me.Num_Parts

        Dim TypeParser As PCBParser = Nothing
        Dim DecalParser As PCBParser = Nothing
        Dim ErrorCode As ErrorCodes

        If nParts <> 0 Then

            ' *** PadsPartDecal & PadsPartType   
            Successful = True
            Try
                ErrorCode = ErrorCodes.LoadError

                ' *** Load PartTypes 
                For Each Part In Parts

                    ' Each part reads its own PartType and PartDecal contents from the byte ranges
                    ' that Load recorded.
                    Part.Read(TypeParser, DecalParser, False)

                Next

                TypeParser.Dispose()
                DecalParser.Dispose()

                ' *** Delete Temporary Files
                PCBFunctions.CleanupTempFiles(iDirectory)

            Catch ex As System.Threading.ThreadAbortException
                Throw ex

            Catch ex As Exception
                ' Failures are reported against PartDecalFilename, whichever file was being read.
                PCBFunctions.ProcessErrorCode(ErrorCode, CStr(Format), PartDecalFilename)
                Successful = False
            End Try
        End If
        Return Successful
    End Function

    '
    ' *** BuildPartTypeHeaderString
    Public Function BuildPartTypeHeaderString(ByVal Version As PadsVersion) As String
        ' Returns Nothing for any version other than the three library versions. TextWriter.Write
        ' with a null string writes nothing, so the file then starts with the blank lines.
        Dim retStr As String = Nothing

        Select Case Version
            Case PadsVersion.PowerPCB_LibraryV4
                retStr = "*PADS-LIBRARY-PART-TYPES-V4*"
            Case PadsVersion.PowerPCB_LibraryV2007
                retStr = "*PADS-LIBRARY-PART-TYPES-V2007*"
            Case PadsVersion.PowerPCB_LibraryV9
                retStr = "*PADS-LIBRARY-PART-TYPES-V9*"
        End Select
        Return retStr
    End Function

    '
    ' *** BuildPartDecalHeaderString
    Public Function BuildPartDecalHeaderString(ByVal Version As PadsVersion) As String
        ' Decal counterpart of BuildPartTypeHeaderString. It returns Nothing for the same unlisted
        ' versions.
        Dim retStr As String = Nothing

        Select Case Version
            Case PadsVersion.PowerPCB_LibraryV4
                retStr = "*PADS-LIBRARY-PCB-DECALS-V4*"
            Case PadsVersion.PowerPCB_LibraryV2007
                retStr = "*PADS-LIBRARY-PCB-DECALS-V2007*"
            Case PadsVersion.PowerPCB_LibraryV9
                retStr = "*PADS-LIBRARY-PCB-DECALS-V9*"
        End Select
        Return retStr
    End Function

    '
    ' *** RemoveOversizedPads
    Public Sub RemoveOversizedPads()

        If Parts IsNot Nothing Then
            For Each Part In Parts
                ' Each part decides which of its pads are oversized. This method only walks the
                ' list.
                Part.RemoveOversizedPads()
            Next
        End If
    End Sub

    '
    ' *** CombineInDirectory
    Private Shared Function CombineInDirectory(ByVal BaseDirectory As String, ByVal FileName As String) As String
        ' An empty base resolves to the current directory. A trailing separator is added to the
        ' prefix so that a base of "C:\out" does not accept "C:\output\a.p".
        Dim baseFull As String = Path.GetFullPath(If(String.IsNullOrEmpty(BaseDirectory), ".", BaseDirectory))
        Dim basePrefix As String = baseFull.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar
        Dim fullName As String = Path.GetFullPath(Path.Combine(baseFull, FileName))
        ' A name like "..\x.p" resolves above the base, so it throws IOException before any file
        ' is created. The match ignores case.
        If Not fullName.StartsWith(basePrefix, StringComparison.OrdinalIgnoreCase) Then
            Throw New IOException("File name resolves outside the output directory: " + FileName)
        End If
        ' The returned path is built from the caller's BaseDirectory, not the resolved full path.
        Return Path.Combine(BaseDirectory, FileName)
    End Function

    '
    ' *** Write
    Public Sub Write(ByVal Directory As String,
                     ByVal LibraryName As String,
                     Optional ByVal LibraryGenerate As Boolean = True)

        ' With LibraryGenerate True, writes one ".p" file and one ".d" file holding every part.
        ' Otherwise it writes a ".p"/".d" pair per part, named after the part. Each file has a
        ' header, two blank lines, the entries each followed by a blank line, *END*, and an
        ' optional *REMARK*.
        Dim ioFile As StreamWriter
        Dim PartDecalFileName As String
        Dim PartTypeFileName As String

        ' *** PartType Name
        If DeviceName Is Nothing Then
            PartTypeFileName = Path.Combine(Directory, LibraryName + ".p")
        Else
            PartTypeFileName = Path.Combine(Directory, DeviceName + ".p")
        End If

        ' *** PartDecal Name
        If LandPatternName Is Nothing Then
            PartDecalFileName = Path.Combine(Directory, LibraryName + ".d")
        Else
            PartDecalFileName = Path.Combine(Directory, LandPatternName + ".d")
        End If

        ' *** Write PartTypes to file 
        If Not Parts Is Nothing Then

            If LibraryGenerate Then             ' *** Library Single File

                ' StreamWriter creates or overwrites the file.
                ioFile = New StreamWriter(PartTypeFileName)

                ' *** Write Library Header
                ioFile.Write(BuildPartTypeHeaderString(Me.Version))
                ioFile.WriteLine()
                ioFile.WriteLine()

                ' *** Write PartTypes 
                For Each LibPart In Parts
                    Dim PartType As PadsPartType = LibPart.PartType
                    PartType.Write(ioFile, PartTypeVersion)
                    ioFile.WriteLine()
                Next
                ' *** Footer *END*
                ioFile.WriteLine("*END*")

                ' *** Generation Comment
                If Not String.IsNullOrEmpty(WizardVersion) Then
                    ' Placed after *END*. Files are still produced when WizardVersion is empty.
                    ioFile.WriteLine("*REMARK* " + My.Resources.GENERATED_BY_INFO + " " + Me.WizardVersion)
                End If

                ioFile.Close()
            Else                                ' *** Database

                For Each part As PadsLibraryPart In Parts
                    ' Part names come from the loaded files or land patterns. They are checked so
                    ' that a name with path parts cannot place a file outside Directory.
                    PartTypeFileName = CombineInDirectory(Directory, part.Name + ".p")
                    ioFile = New StreamWriter(PartTypeFileName)

                    ' *** Write Library Header
                    ioFile.Write(BuildPartTypeHeaderString(Me.Version))
                    ioFile.WriteLine()
                    ioFile.WriteLine()

                    ' *** Write PartTypes 
                    Dim PartType As PadsPartType = part.PartType
                    PartType.Write(ioFile, PartTypeVersion)
                    ioFile.WriteLine()

                    ' *** Footer *END*
                    ioFile.WriteLine("*END*")

                    ' *** Generation Comment
                    If Not String.IsNullOrEmpty(WizardVersion) Then
                        ioFile.WriteLine("*REMARK* " + My.Resources.GENERATED_BY_INFO + " " + Me.WizardVersion)
                    End If
                    ' Each per-part writer is closed before the next is opened, so only one file
                    ' is open at a time.
                    ioFile.Close()
                Next
            End If

        End If

        ' *** PartDecal    
        If Not Parts Is Nothing Then

            If LibraryGenerate Then             ' *** Library Single File

                ioFile = New StreamWriter(PartDecalFileName)

                ' *** Write Library Header
                ioFile.Write(BuildPartDecalHeaderString(Me.Version))
                ioFile.WriteLine()
                ioFile.WriteLine()

                For Each LibPart In Parts
                    ' The values 25 and 12 are given in mils and converted into the part's storage
                    ' units before being passed to the decal writer as height and width.
                    Dim height As Double = ConvertUnits(25, Units.Mils, LibPart.StoreUnits)
                    Dim width As Double = ConvertUnits(12, Units.Mils, LibPart.StoreUnits)
                    Dim PartDecal As PadsPartDecal = LibPart.PartDecal
                    PartDecal.Write(ioFile, height, width)
                    ioFile.WriteLine()
                Next
                ' *** Footer *END*
                ioFile.WriteLine("*END*")

                ' *** Generation Comment
                If Not String.IsNullOrEmpty(WizardVersion) Then
                    ioFile.WriteLine("*REMARK* " + My.Resources.GENERATED_BY_INFO + " " + Me.WizardVersion)
                End If

                ioFile.Close()
            Else                                ' *** Database Individual Files
                For Each LibPart In Parts
                    Dim height As Double = ConvertUnits(25, Units.Mils, LibPart.StoreUnits)
                    Dim width As Double = ConvertUnits(12, Units.Mils, LibPart.StoreUnits)
                    ' Same directory check as for the per-part ".p" files.
                    PartDecalFileName = CombineInDirectory(Directory, LibPart.Name + ".d")
                    ioFile = New StreamWriter(PartDecalFileName)

                    ' *** Write Library Header
                    ioFile.Write(BuildPartDecalHeaderString(Me.Version))
                    ioFile.WriteLine()
                    ioFile.WriteLine()

                    Dim PartDecal As PadsPartDecal = LibPart.PartDecal
                    PartDecal.Write(ioFile, height, width)
                    ioFile.WriteLine()

                    ' *** Footer *END*
                    ioFile.WriteLine("*END*")

                    ' *** Generation Comment
                    If Not String.IsNullOrEmpty(WizardVersion) Then
                        ioFile.WriteLine("*REMARK* " + My.Resources.GENERATED_BY_INFO + " " + Me.WizardVersion)
                    End If
                    ioFile.Close()
                Next
            End If
        End If
    End Sub

    ' *** Constructor
    Public Sub New(ByVal iDirectory As String, _
                   ByVal oDirectory As String, _
                   ByVal pIsAscii As Boolean,
                   ByVal LibName As String, _
                   ByVal LoadParts As Boolean,
                   ByVal pVersion As PadsVersion,
                   Optional ByVal tFormat As PrilaRo.PCBFormat = PrilaRo.PCBFormat.pads, _
                   Optional ByVal rUnits As PrilaRo.Units = PrilaRo.Units.Mils, _
                   Optional ByVal sUnits As PrilaRo.Units = PrilaRo.Units.Mils, _
                   Optional ByVal eUnits As PrilaRo.Units = PrilaRo.Units.Mils)
        ' The base class receives the format and the three unit roles before any version logic
        ' runs.
        MyBase.New(tFormat, rUnits, sUnits, eUnits)
        '  *** Ascii or Binary
        IsAscii = pIsAscii
        ' When not ASCII, V2007_0 maps to the V2007 library versions, the V9 range maps to V9, and
        ' every other value falls back to V4.
        If IsAscii = False Then
            Select Case pVersion
                Case PadsVersion.PowerPCB_V2007_0
                    PartTypeVersion = PadsVersion.PowerPCB_LibraryPartTypesV2007
                    PartDecalVersion = PadsVersion.PowerPCB_LibraryPartDecalsV2007
                    Version = PadsVersion.PowerPCB_LibraryV2007
                ' Covers every version from PowerPCB_V9_0 to PowerPCB_V9_4 inclusive.
                Case PadsVersion.PowerPCB_V9_0 To PadsVersion.PowerPCB_V9_4
                    PartTypeVersion = PadsVersion.PowerPCB_LibraryPartTypesV9
                    PartDecalVersion = PadsVersion.PowerPCB_LibraryPartDecalsV9
                    Version = PadsVersion.PowerPCB_LibraryV9
                Case Else
                    PartTypeVersion = PadsVersion.PowerPCB_LibraryPartTypesV4
                    PartDecalVersion = PadsVersion.PowerPCB_LibraryPartDecalsV4
                    Version = PadsVersion.PowerPCB_LibraryV4
            End Select               ' *** Default
        Else
            ' In ASCII mode the given version is stored as is. PartTypeVersion and
            ' PartDecalVersion keep their defaults until Load reads the file headers.
            Version = pVersion
        End If

        Name = LibName
        If LoadParts = True Then
            ' Load runs only after the versions are set, because the parts it creates take
            ' PartDecalVersion and PartTypeVersion. Load's Boolean result is not kept.
            Me.Load(iDirectory, oDirectory, LibName)
        End If
    End Sub

    ' *** Constructor
    Public Sub New(ByVal pVersion As PadsVersion,
                   ByVal pIsAscii As Boolean, _
                   ByVal LibName As String, _
                   Optional ByVal tLandPatternName As String = Nothing,
                   Optional ByVal tDeviceName As String = Nothing,
                   Optional ByVal tFormat As PrilaRo.PCBFormat = PrilaRo.PCBFormat.pads, _
                   Optional ByVal rUnits As PrilaRo.Units = PrilaRo.Units.Mils, _
                   Optional ByVal sUnits As PrilaRo.Units = PrilaRo.Units.Mils, _
                   Optional ByVal eUnits As PrilaRo.Units = PrilaRo.Units.Mils)
        ' Builds an empty library without touching any file. LandPatternName and DeviceName are
        ' stored for Write to use as single-file names, and the version mapping is the same as in
        ' the other constructor.
        MyBase.New(tFormat, rUnits, sUnits, eUnits)

        Name = LibName
        LandPatternName = tLandPatternName
        DeviceName = tDeviceName
        '  *** Ascii or Binary
        IsAscii = pIsAscii
        If IsAscii = False Then
            Select Case pVersion
                Case PadsVersion.PowerPCB_V2007_0
                    PartTypeVersion = PadsVersion.PowerPCB_LibraryPartTypesV2007
                    PartDecalVersion = PadsVersion.PowerPCB_LibraryPartDecalsV2007
                    Version = PadsVersion.PowerPCB_LibraryV2007
                Case PadsVersion.PowerPCB_V9_0 To PadsVersion.PowerPCB_V9_4
                    PartTypeVersion = PadsVersion.PowerPCB_LibraryPartTypesV9
                    PartDecalVersion = PadsVersion.PowerPCB_LibraryPartDecalsV9
                    Version = PadsVersion.PowerPCB_LibraryV9
                Case Else
                    PartTypeVersion = PadsVersion.PowerPCB_LibraryPartTypesV4
                    PartDecalVersion = PadsVersion.PowerPCB_LibraryPartDecalsV4
                    Version = PadsVersion.PowerPCB_LibraryV4
            End Select              ' *** Default
        Else
            Version = pVersion
        End If
    End Sub
End Class
