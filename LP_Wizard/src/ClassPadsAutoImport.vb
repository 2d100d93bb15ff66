' Attaches to a running PADS/PowerPCB instance and imports a part type and a decal from files in
' PadsDir into a named PADS library. AutoImport drives the whole path: connect, remove stale
' generic files, copy the chosen part and decal files to the fixed NewPart.p and NewPart.d names,
' compare versions, open or create the library, import, then delete the generic files. Every step
' reports failure by setting PadsImportErr and showing a message box, and AutoImport checks that
' field to decide whether to continue. PadsDir must be assigned before AutoImport, since its
' setter builds both generic paths.
Option Explicit On

Public Class ClassPadsAutoImport
  Private _PadsDir As String
  Private _PadsPartName As String
  Private _PadsDecalName As String
  Private _ThisVer As String
  Private _PadsLib As String
  Private _ExportPadsPType As Boolean
  Private _ExportPadsDecal As Boolean
  Private _PadsImportErr As String
  ''' <summary>
  ''' Fixed label; the import error handlers below receive this field, not a part or decal name.
  ''' </summary>
  Private Name As String = "Pads Auto-Import"
  ''' <summary>
  ''' Full paths of the generic copies; they are set only by the PadsDir setter and stay Nothing
  ''' until it runs.
  ''' </summary>
  Private GenericP As String
  Private GenericD As String

  Public Property PadsDir() As String
    Get
      Return _PadsDir
    End Get
    Set(ByVal value As String)
      _PadsDir = value
      GenericP = IO.Path.Combine(PadsDir, "NewPart.p")
      GenericD = IO.Path.Combine(PadsDir, "NewPart.d")
    End Set
  End Property

  Public Property PadsDecalName() As String
    Get
      Return _PadsDecalName
    End Get
    Set(ByVal value As String)
      _PadsDecalName = value
    End Set
  End Property

  Public Property PadsPartName() As String
    Get
      Return _PadsPartName
    End Get
    Set(ByVal value As String)
      _PadsPartName = value
    End Set
  End Property

  Public Property ThisVer() As String
    Get
      Return _ThisVer
    End Get
    Set(ByVal value As String)
      _ThisVer = value
    End Set
  End Property

  Public Property PadsLib() As String
    Get
      Return _PadsLib
    End Get
    Set(ByVal value As String)
      _PadsLib = value
    End Set
  End Property

  Public Property ExportPadsPType() As Boolean
    Get
      Return _ExportPadsPType
    End Get
    Set(ByVal value As Boolean)
      _ExportPadsPType = value
    End Set
  End Property

  Public Property ExportPadsDecal() As Boolean
    Get
      Return _ExportPadsDecal
    End Get
    Set(ByVal value As Boolean)
      _ExportPadsDecal = value
    End Set
  End Property

  Public Property PadsImportErr() As String
    Get
      Return _PadsImportErr
    End Get
    Set(ByVal value As String)
      _PadsImportErr = value
    End Set
  End Property


  Private Sub ErrorCanNotConnectToSerwer()
    Trace.WriteLine("can't connect to server")
    PadsImportErr = "No PADS server found"
    MsgBox(String.Format(My.Resources.CannotConnectToARunningPowerPCBServer0PleaseMakeSurePowerpcbIsOpen, Environment.NewLine), MsgBoxStyle.Critical, FormHdrText)
  End Sub

  Private Sub ErrorVersionMismatch()
    PadsImportErr = "Version mismatch"
    Trace.WriteLine(PadsImportErr)
    MsgBox(String.Format(My.Resources.TheConnectedPowerPCBServerDoesnTMatch0TheFileVersionThatWasCreated0VersionMismatchCanResultInLibraryCorruption0ThisOperationHasBeenAborted, Environment.NewLine), MsgBoxStyle.Critical, FormHdrText)
  End Sub

  ''' <summary>
  ''' The Name parameter shadows the class field, so the message shows the library name passed in.
  ''' </summary>
  Private Sub ErrorLibraryNotFound(ByVal Name As String)
    PadsImportErr = "Library not found in PADS Library List"
    Trace.WriteLine(PadsImportErr)
    MsgBox(My.Resources.CannotFindWizardLibraryInThePowerPCBLibList & vbCrLf & Name & String.Format(My.Resources.MustBeAddedToPowerPCBLibList0AndAllowSearchCheckboxMustBeChecked, Environment.NewLine), MsgBoxStyle.Critical, FormHdrText)

  End Sub

  Private Sub ErrorPardNotImported(ByVal Name As String)
    ' Name is the class field here, so the message always ends with "Pads Auto-Import".
    PadsImportErr = String.Format(My.Resources.PartSNotImportedPartSMayAlreadyExistInPowerPCBLibrary) & Name
    Trace.WriteLine(PadsImportErr)
    MsgBox(PadsImportErr, MsgBoxStyle.Critical, FormHdrText)
  End Sub

  Private Sub ErrorDecalNotImported(ByVal Name As String)
    PadsImportErr = String.Format(My.Resources.DecalSNotImportedDecalSMayAlreadyExistInPowerPCBLibrary) & Name
    Trace.WriteLine(PadsImportErr)
    MsgBox(PadsImportErr, MsgBoxStyle.Critical, FormHdrText)
  End Sub

  Private Sub ErrorLibraryFileAlreadyExists(ByVal Name As String)
    PadsImportErr = String.Format("PADS library file {0} already exist but is not used in PADS.", Name) & _
    vbCrLf & "Add that library file to library list in PADS Layout to be able to automatically import generated decals and parts." & _
    vbCrLf & vbCrLf & "Import aborted."
    Trace.WriteLine(PadsImportErr)
    MsgBox(PadsImportErr, MsgBoxStyle.Critical, FormHdrText)
  End Sub

  ''' <summary>
  ''' Picks the library file extension from ThisVer and joins it to PadsDir. For example, a ThisVer
  ''' matching Versions(5).Name with PadsLib "MyLib" yields PadsDir\MyLib.pt9; an unmatched version
  ''' keeps ".pt4".
  ''' </summary>
  Private Function BuildLibraryPath() As String
    Dim PadLibExt As String = ".pt4"
    Select Case ThisVer
      Case DfltPref.Wzrd.CadTool.Pads.Versions(4).Name
        PadLibExt = ".pt07"
      Case DfltPref.Wzrd.CadTool.Pads.Versions(5).Name, DfltPref.Wzrd.CadTool.Pads.Versions(6).Name, DfltPref.Wzrd.CadTool.Pads.Versions(7).Name, DfltPref.Wzrd.CadTool.Pads.Versions(8).Name, DfltPref.Wzrd.CadTool.Pads.Versions(9).Name
        ' This overwrites ThisVer itself, so a later read of ThisVer sees the Versions(5) name
        ' rather than Versions(6).
        If ThisVer = DfltPref.Wzrd.CadTool.Pads.Versions(6).Name Then
          ThisVer = DfltPref.Wzrd.CadTool.Pads.Versions(5).Name 'temporary bug in some version
        End If
        PadLibExt = ".pt9"
    End Select
    Return IO.Path.Combine(PadsDir, PadsLib & PadLibExt)
  End Function

  ''' <summary>
  ''' Returns a library object only when at least one export flag is set. A missing file means a new
  ''' library is created. An existing file must also appear in the application's library list,
  ''' otherwise the "already exists" error is shown.
  ''' </summary>
  Private Function PreparePadsLibrary(ByRef pcbApp As Object) As Object
    If ExportPadsPType Or ExportPadsDecal Then
      Try
        Dim LibraryPath As String = BuildLibraryPath()
        Dim fileExists As Boolean = IO.File.Exists(LibraryPath)
        Dim libraryObject As Object
        If Not fileExists Then
          ' The path is passed without an extension.
          libraryObject = pcbApp.CreateLibrary(PadsDir & "\" & PadsLib, True)
          ' A Nothing result leaves the Try and reaches the final Return Nothing, and no message
          ' is shown for it.
          If libraryObject Is Nothing Then Exit Try
          Return libraryObject
        End If
        libraryObject = GetLibraryObject(pcbApp, PadsLib)
        If libraryObject IsNot Nothing AndAlso fileExists Then
          Return libraryObject
        End If
        ErrorLibraryFileAlreadyExists(LibraryPath)
        Return Nothing
      Catch ex As Exception
        ' Any exception from the tool lands here. The library name is reported.
        ErrorLibraryNotFound(PadsLib)
        Return Nothing
      End Try
    End If
    Return Nothing
  End Function

  ''' <summary>
  ''' The GenericP parameter shadows the field of the same name; AutoImport passes the field value
  ''' in. It returns True when part export is off, so the decal step still runs.
  ''' </summary>
  Private Function AutoImportParts(ByRef pcbApp As Object, ByRef libraryObject As Object, ByVal GenericP As String) As Boolean
    If ExportPadsPType Then
      Try
        libraryObject.ImportLibraryItems(GenericP)
      Catch ex As Exception
        ErrorPardNotImported(Name)
        Return False
      End Try
    End If
    Return True
  End Function

  ''' <summary>
  ''' Matches names without regard to case, and returns the first match or Nothing.
  ''' </summary>
  Private Function GetLibraryObject(ByRef pcbApp As Object, ByVal libName As String) As Object
    For Each libraryObject As Object In pcbApp.libraries
      If libraryObject.Name.ToString.ToUpper = libName.ToUpper Then
        Return libraryObject
      End If
    Next
    Return Nothing
  End Function

  ''' <summary>
  ''' Mirrors AutoImportParts for the decal file: it returns True when decal export is off.
  ''' </summary>
  Private Function AutoImportDecals(ByRef pcbApp As Object, ByRef libraryObject As Object, ByVal GenericD As String) As Boolean
    If ExportPadsDecal Then
      Try
        libraryObject.ImportLibraryItems(GenericD)
      Catch ex As Exception
        ErrorDecalNotImported(Name)
        Return False
      End Try
    End If
    Return True
  End Function

  ''' <summary>
  ''' Runs at the end of AutoImport whenever a connection was made, including after a version
  ''' mismatch or a failed import.
  ''' </summary>
  Private Sub CleanUp()
    If IO.File.Exists(GenericP) Then Kill(GenericP)
    If IO.File.Exists(GenericD) Then Kill(GenericD)
  End Sub

  '---------------------------------------------------------------------------
  Private Sub ReportError(ByVal strMsg As String)
    Trace.WriteLine(strMsg)
    ' The text shown is the current PadsImportErr with strMsg appended, so callers set
    ' PadsImportErr first.
    MsgBox(PadsImportErr & strMsg, MsgBoxStyle.Critical, FormHdrText)
  End Sub
  '---------------------------------------------------------------------------
  Private Sub GenericsStartupCleanUp()
    If IO.File.Exists(GenericP) Then Kill(GenericP)
    If IO.File.Exists(GenericP) Then
      PadsImportErr = My.Resources.GenericParttypeError
      ReportError("can't remove old generic part-type file.")
      Exit Sub
    End If


    If IO.File.Exists(GenericD) Then Kill(GenericD)
    If IO.File.Exists(GenericD) Then
      PadsImportErr = My.Resources.GenericDecalError
      ReportError("can't remove existing generic decal file.")
    End If
  End Sub
  '---------------------------------------------------------------------------
  Private Sub CopyToGenericFile()
    ' The name has "/" replaced by "_". Example: part "R0402/A" looks for "R0402_A.p".
    Dim Parttypefile As String = IO.Path.Combine(PadsDir, PadsPartName.Replace("/", "_") & ".p")
    'create generic part-type file:
    If IO.File.Exists(Parttypefile) Then
      FileCopy(Parttypefile, GenericP)
      If IO.File.Exists(GenericP) Then
        Parttypefile = IO.Path.Combine(PadsDir, PadsDecalName.Replace("/", "_") & ".d")
        'create generic decal file:
        If IO.File.Exists(Parttypefile) Then
          FileCopy(Parttypefile, GenericD)
          If Not IO.File.Exists(GenericD) Then
            PadsImportErr = My.Resources.GenericDecalError
            ReportError("can't create generic part-type file.")
          End If
        Else
          ' PadsImportErr is not set on this branch, so AutoImport still goes on to the version
          ' check and the import.
          ReportError("no source decal file found.")
        End If
      Else
        PadsImportErr = My.Resources.GenericParttypeError
        ReportError("can't create generic part-type file.")
      End If
    Else
      PadsImportErr = My.Resources.GenericParttypeError
      ReportError("no source part-type file found.")
    End If
  End Sub

  Private Function GetPadsApplicationObject() As Object
    Dim pcbApp As Object = Nothing
    Try
      ' With an empty path, GetObject attaches only to an instance that is already running and
      ' does not start a new one.
      pcbApp = GetObject(, "powerpcb.Application")
    Catch ex As Exception
      ErrorCanNotConnectToSerwer()
      Return Nothing
    End Try
    Return pcbApp
  End Function

  ''' <summary>
  ''' Works as a chain of guards that all test PadsImportErr or a Nothing result. When both export
  ''' flags are off, PreparePadsLibrary returns Nothing, so nothing is imported and no success
  ''' message appears.
  ''' </summary>
  Public Sub AutoImport()
    PadsImportErr = ""
    'Get Object of second application instance, or get its reference
    Dim powerpcbApp As Object = GetPadsApplicationObject()
    If powerpcbApp Is Nothing Then Exit Sub
    GenericsStartupCleanUp()
    ' This stops before CleanUp, so generic files that could not be removed stay on disk.
    If Not String.IsNullOrEmpty(PadsImportErr) Then Exit Sub

    CopyToGenericFile()
    If String.IsNullOrEmpty(PadsImportErr) Then

      Dim PadsVer As String = ConvertPADSVersionToASCIIVersion(powerpcbApp.Version)

      ' ThisVer must equal the converted version reported by the running application, or nothing
      ' is imported.
      If ThisVer <> PadsVer Then
        ErrorVersionMismatch()
      Else
        Dim lyb As Object = PreparePadsLibrary(powerpcbApp)
        If lyb Is Nothing Then
          'an error message is displayed by function used above
        ElseIf AutoImportParts(powerpcbApp, lyb, GenericP) AndAlso AutoImportDecals(powerpcbApp, lyb, GenericD) Then
          If ExportPadsPType And Not ExportPadsDecal Then
            MsgBox(My.Resources.PartSavedToLibrary & vbNewLine & PadsLib, MsgBoxStyle.Information, FormHdrText)
          ElseIf Not ExportPadsPType And ExportPadsDecal Then
            MsgBox(My.Resources.DecalSavedToLibrary & vbNewLine & PadsLib, MsgBoxStyle.Information, FormHdrText)
          Else
            MsgBox(My.Resources.PartAndDecalSavedToLibrary & vbNewLine & PadsLib, MsgBoxStyle.Information, FormHdrText)
          End If
        End If
      End If
    End If
    CleanUp()
  End Sub


End Class
