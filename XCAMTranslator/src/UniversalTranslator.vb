' Translates footprint libraries between PCB formats for a Windows Forms front end. The public
' Translate walks every input format, output format and configured library, and hands each
' combination to a dispatcher chosen by input format (XCAM, Pads or OrCAD). Each dispatcher chains
' a reader, converters and a writer according to the output format. Most routes pass through an
' in-memory XCAM model: newer writers take that model directly, while older writers first turn it
' into Pads library objects and then write one part at a time. Labels and the progress bar come
' from the host and are updated through wrappers that marshal onto the control's thread. Output
' folders are built by changing the shared output config in place and are restored after each
' library, and the NumPartsTranslated field carries the count that the closing message reports.
Imports ConfigDLL
Imports PrilaRo
Imports XCAMDLL
Imports Geometry

Public Class UniversalTranslator

    ''' <summary>
    ''' Part count of the latest translation. Some writers store into this field directly, and
    ''' others get it as a ByRef argument, because the dispatchers pass this very field. The private
    ''' Translate reads it for its closing message. Nothing resets it between libraries or formats,
    ''' so a route that stores no count leaves the previous value in place.
    ''' </summary>
    Private NumPartsTranslated As Integer
    ''' <summary>
    ''' Controls supplied by the host form. A _TS updater skips its work when the control it checks
    ''' is Nothing. ProgressBar and Status are also handed to the helper translators, readers and
    ''' writers, which report through them.
    ''' </summary>
    Public Property InputFormat As Label
    Public Property OutputFormat As Label
    Public Property InputDirectory As Label
    Public Property OutputDirectory As Label
    Public Property OutputVersion As Label
    Public Property Version As Label
    Public Property Library As Label
    Public Property Status As Label
    Public Property ProgressBar As ProgressBar

#Region "Delegates"

    ''' <summary>
    ''' Signatures used with Control.Invoke. Each _TS wrapper wraps its plain setter in one of these
    ''' so that the setter runs on the thread that created the control, which Windows Forms requires
    ''' for any change to a control's properties.
    ''' </summary>
    Delegate Sub UpdateInputFormatDelegate(ByVal Text As String)
    Delegate Sub UpdateOutputFormatDelegate(ByVal Text As String)
    Delegate Sub UpdateInputDirectoryDelegate(ByVal Text As String)
    Delegate Sub UpdateOutputDirectoryDelegate(ByVal Text As String)
    Delegate Sub UpdateVersionDelegate(ByVal Text As String)
    Delegate Sub UpdateLabelVisibleDelegate(ByVal lbl As Label, ByVal Value As Boolean)
    Delegate Sub UpdateLibraryDelegate(ByVal Text As String)
    Delegate Sub UpdateStatusDelegate(ByVal Text As String)
    Delegate Sub UpdateProgressDelegate(ByVal Total As Integer, ByVal Count As Integer)

#End Region

#Region "Status"

    ''' <summary>
    ''' Plain setters like this one touch the control directly, so they may only run on the
    ''' control's own thread. Code in this class reaches them only through the matching _TS wrapper.
    ''' </summary>
    Private Sub UpdateInputFormat(ByVal Text As String)

        InputFormat.Text = Text

    End Sub

    ''' <summary>
    ''' Builds the delegate and argument array and calls Invoke. Invoke blocks the calling worker
    ''' thread until the UI thread has run the setter, so the label already shows the new text when
    ''' this returns.
    ''' </summary>
    Private Sub UpdateInputFormat_TS(ByVal Text As String)

        If InputFormat IsNot Nothing Then

            Dim d As New UpdateInputFormatDelegate(AddressOf UpdateInputFormat)
            ' Dim args(0) gives an array with exactly one element, because a VB array bound is the
            ' last index and not the length. Invoke spreads the array over the delegate's
            ' parameters in order.
            Dim args(0) As Object
            args(0) = Text
            ProgressBar.Invoke(d, args)

        End If

    End Sub

    Private Sub UpdateOutputFormat(ByVal Text As String)

        OutputFormat.Text = Text

    End Sub

    ''' <summary>
    ''' Same marshalling pattern for the output-format label. The public Translate calls it once per
    ''' output format, with the format name in upper case.
    ''' </summary>
    Private Sub UpdateOutputFormat_TS(ByVal Text As String)

        If OutputFormat IsNot Nothing Then

            Dim d As New UpdateOutputFormatDelegate(AddressOf UpdateOutputFormat)
            Dim args(0) As Object
            args(0) = Text
            OutputFormat.Invoke(d, args)

        End If

    End Sub

    Private Sub UpdateInputDirectory(ByVal Text As String)

        InputDirectory.Text = Text

    End Sub

    ''' <summary>
    ''' Updates the input-directory label. It runs once per input format, before any output format
    ''' is processed.
    ''' </summary>
    Private Sub UpdateInputDirectory_TS(ByVal Text As String)

        If InputDirectory IsNot Nothing Then

            Dim d As New UpdateInputDirectoryDelegate(AddressOf UpdateInputDirectory)
            Dim args(0) As Object
            args(0) = Text
            InputDirectory.Invoke(d, args)

        End If

    End Sub


    Private Sub UpdateOutputDirectory(ByVal Text As String)

        OutputDirectory.Text = Text

    End Sub

    ''' <summary>
    ''' The label is refreshed for each library after CreateLibraryDirectory may have appended the
    ''' library folder, so it shows where this library's files will go.
    ''' </summary>
    Private Sub UpdateOutputDirectory_TS(ByVal Text As String)

        If OutputDirectory IsNot Nothing Then

            Dim d As New UpdateOutputDirectoryDelegate(AddressOf UpdateOutputDirectory)
            Dim args(0) As Object
            args(0) = Text
            OutputDirectory.Invoke(d, args)

        End If

    End Sub


    Private Sub UpdateVersion(ByVal Text As String)

        Version.Text = Text

    End Sub

    ''' <summary>
    ''' Called only from DisplayOutputVersion, which passes the version text in upper case.
    ''' </summary>
    Private Sub UpdateVersion_TS(ByVal Text As String)

        If Version IsNot Nothing Then

            Dim d As New UpdateVersionDelegate(AddressOf UpdateVersion)
            Dim args(0) As Object
            args(0) = Text
            Version.Invoke(d, args)

        End If

    End Sub

    ''' <summary>
    ''' Sets the visibility of whichever label is passed in. DisplayOutputVersion uses this to show
    ''' or hide the OutputVersion caption and the Version value as a pair.
    ''' </summary>
    Private Sub UpdateLabelVisible(ByVal lbl As Label, ByVal Value As Boolean)

        lbl.Visible = Value

    End Sub

    ''' <summary>
    ''' Marshals through the Version label whatever label is passed. When Version is Nothing, no
    ''' label is shown or hidden, including OutputVersion.
    ''' </summary>
    Private Sub UpdateLabelVisible_TS(ByVal lbl As Label, ByVal Value As Boolean)

        If Version IsNot Nothing Then

            Dim d As New UpdateLabelVisibleDelegate(AddressOf UpdateLabelVisible)
            ' Dim args(1) gives two slots: index 0 holds the label and index 1 the Boolean,
            ' matching the parameter order of UpdateLabelVisibleDelegate.
            Dim args(1) As Object
            args(0) = lbl
            args(1) = Value
            Version.Invoke(d, args)

        End If

    End Sub

    Private Sub UpdateLibrary(ByVal Text As String)

        Library.Text = Text

    End Sub

    ''' <summary>
    ''' Shows the name of the configured library that is about to be translated.
    ''' </summary>
    Private Sub UpdateLibrary_TS(ByVal Text As String)

        If Library IsNot Nothing Then

            Dim d As New UpdateLibraryDelegate(AddressOf UpdateLibrary)
            Dim args(0) As Object
            args(0) = Text
            Library.Invoke(d, args)

        End If

    End Sub

    Private Sub UpdateStatus(ByVal Text As String)

        Status.Text = Text

    End Sub

    ''' <summary>
    ''' Receives the phase strings from PCBFunctions.ConvertTranslationStatusToString (reading,
    ''' translating, structuring, writing) as each route moves through its steps.
    ''' </summary>
    Private Sub UpdateStatus_TS(ByVal Text As String)

        If Status IsNot Nothing Then

            Dim d As New UpdateStatusDelegate(AddressOf UpdateStatus)
            Dim args(0) As Object
            args(0) = Text
            Status.Invoke(d, args)

        End If

    End Sub

    ''' <summary>
    ''' Turns a count out of a total into a percentage. Count / Total is floating-point division in
    ''' VB, and assigning the Double to the Integer Value rounds to the nearest whole number, with
    ''' halves going to the even neighbour. Total 3 and Count 2 give 66.67, so 67; Total 8 and Count
    ''' 1 give 12.5, so 12. A Total of 0 is skipped and leaves the bar as it was.
    ''' </summary>
    Private Sub UpdateProgress(ByVal Total As Integer, ByVal Count As Integer)

        If Total <> 0 Then
            ProgressBar.Value = (100 * (Count / Total))
        End If

    End Sub

    ''' <summary>
    ''' Callers pass the overall total and the count so far. Several callers pass (100, 0) only to
    ''' reset the bar to zero at the start of a phase.
    ''' </summary>
    Private Sub UpdateProgress_TS(ByVal Total As Integer, ByVal Count As Integer)

        If ProgressBar IsNot Nothing Then

            Dim d As New UpdateProgressDelegate(AddressOf UpdateProgress)
            Dim args(1) As Object
            args(0) = Total
            args(1) = Count
            ProgressBar.Invoke(d, args)

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Fills the Version label with the version the output will be written in, and shows or hides
    ''' the version caption. Allegro, Pads and P-CAD read the version from their typed config.
    ''' Pulsonix and Altium always show the V5.0 text and Protel the V3.5 text, which are the fixed
    ''' versions that the adapter overloads below force for those formats. Any other format hides
    ''' both labels.
    ''' </summary>
    Private Sub DisplayOutputVersion(ByVal OutputConfig As ConfigDLL.OutputFormatConfig)

        ' Output the version that is going to be exported (if there is a version)
        Select Case OutputConfig.Format
            Case PCBFormat.Allegro
                ' Assigning the base OutputFormatConfig to a typed variable is a narrowing
                ' conversion checked at run time. It throws InvalidCastException unless the object
                ' really is an AllegroOutputConfig, so Format must agree with the config's actual
                ' type. The same holds for every cast of this kind in this class.
                Dim AllegroOutputConfig As ConfigDLL.AllegroOutputConfig = OutputConfig
                UpdateVersion_TS((PCBFunctions.ConvertAllegroVersionToString(AllegroOutputConfig.Version)).ToUpper)
                UpdateLabelVisible_TS(OutputVersion, True)
                UpdateLabelVisible_TS(Version, True)
            Case PCBFormat.Pads
                Dim PadsOutputConfig As ConfigDLL.PadsOutputConfig = OutputConfig
                UpdateVersion_TS((PCBFunctions.ConvertPadsVersionToString(PadsOutputConfig.Version)).ToUpper)
                UpdateLabelVisible_TS(OutputVersion, True)
                UpdateLabelVisible_TS(Version, True)
            Case PCBFormat.Pulsonix
                ' Pulsonix has no version setting of its own here. The text comes from the Pads
                ' version that its adapter forces.
                UpdateVersion_TS((PCBFunctions.ConvertPadsVersionToString(PadsVersion.PowerPCB_V5_0)).ToUpper)
                UpdateLabelVisible_TS(OutputVersion, True)
                UpdateLabelVisible_TS(Version, True)
            Case PCBFormat.Altium
                UpdateVersion_TS((PCBFunctions.ConvertPadsVersionToString(PadsVersion.PowerPCB_V5_0)).ToUpper)
                UpdateLabelVisible_TS(OutputVersion, True)
                UpdateLabelVisible_TS(Version, True)
            Case PCBFormat.Protel
                ' Protel shows the older Pads version text, because the Protel ASCII adapter
                ' builds its output at PowerPCB_V3_5.
                UpdateVersion_TS((PCBFunctions.ConvertPadsVersionToString(PadsVersion.PowerPCB_V3_5)).ToUpper)
                UpdateLabelVisible_TS(OutputVersion, True)
                UpdateLabelVisible_TS(Version, True)
            Case PCBFormat.PCad
                Dim pcOutputConfig As ConfigDLL.PCadOutputConfig = OutputConfig
                UpdateVersion_TS((PCBFunctions.ConvertPcadVersionToString(pcOutputConfig.Version)).ToUpper)
                UpdateLabelVisible_TS(OutputVersion, True)
                UpdateLabelVisible_TS(Version, True)
            ' Hidden labels stay hidden until a later output format with a version shows them
            ' again, since each format sets both labels explicitly.
            Case Else
                UpdateLabelVisible_TS(OutputVersion, False)
                UpdateLabelVisible_TS(Version, False)
        End Select

    End Sub

    ''' <summary>
    ''' Extends OutputConfig.LibraryDirectory in place with a folder per format, adds a further
    ''' folder per version for Pads, P-CAD and Allegro, and then creates the result. For example, a
    ''' base of Out with Pads, PowerPCB_V2005_0 and ExportAscii True becomes Out\PADS
    ''' Layout\V2005_ASCII. The change is made on the config object that every later library reuses,
    ''' so the public Translate saves the directory before calling and restores it afterwards.
    ''' </summary>
    Private Sub CreateFormatDirectories(ByVal OutputConfig As ConfigDLL.OutputFormatConfig)

        ' Path.Combine adds a separator only when one is needed, so the base directory works with
        ' or without a trailing backslash.
        Select Case OutputConfig.Format
            Case PCBFormat.XCAM
                OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "XCAM")
            Case PCBFormat.Pads
                OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "PADS Layout")
                Dim PadsOutputConfig As ConfigDLL.PadsOutputConfig = OutputConfig
                ' A Pads version with no case here, such as PowerPCB_V2005_2 or Unknown, stays in
                ' the plain PADS Layout folder.
                Select Case PadsOutputConfig.Version
                    Case PadsVersion.PowerPCB_V3_0
                        ' ExportAscii decides between the _P&D folder and the _ASCII folder for
                        ' the same version, so binary and ASCII output of one version never share
                        ' a folder.
                        If PadsOutputConfig.ExportAscii = False Then
                            OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "V3.0_P&D")
                        Else
                            OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "V3.0_ASCII")
                        End If
                    Case PadsVersion.PowerPCB_V3_5
                        If PadsOutputConfig.ExportAscii = False Then
                            OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "V3.5_P&D")
                        Else
                            OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "V3.5_ASCII")
                        End If
                    Case PadsVersion.PowerPCB_V4_0
                        If PadsOutputConfig.ExportAscii = False Then
                            OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "V4.0_P&D")
                        Else
                            OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "V4.0_ASCII")
                        End If
                    Case PadsVersion.PowerPCB_V5_0
                        If PadsOutputConfig.ExportAscii = False Then
                            OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "V5.0_P&D")
                        Else
                            OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "V5.0_ASCII")
                        End If
                    Case PadsVersion.PowerPCB_V2004_0
                        If PadsOutputConfig.ExportAscii = False Then
                            OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "V2004_P&D")
                        Else
                            OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "V2004_ASCII")
                        End If
                    Case PadsVersion.PowerPCB_V2005_0
                        If PadsOutputConfig.ExportAscii = False Then
                            OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "V2005_P&D")
                        Else
                            OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "V2005_ASCII")
                        End If
                    Case PadsVersion.PowerPCB_V2007_0
                        If PadsOutputConfig.ExportAscii = False Then
                            OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "V2007_P&D")
                        Else
                            OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "V2007_ASCII")
                        End If
                    Case PadsVersion.PowerPCB_V9_0
                        If PadsOutputConfig.ExportAscii = False Then
                            OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "V9.0_P&D")
                        Else
                            OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "V9.0_ASCII")
                        End If
                End Select
            Case PCBFormat.Eagle
                OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "Eagle")
            Case PCBFormat.McCad
                OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "Mccad")
            Case PCBFormat.Cadstar
                OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "Cadstar")
            Case PCBFormat.CR5000
                OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "CR-5000")
            Case PCBFormat.Pantheon
                OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "Pantheon")
            Case PCBFormat.PCad
                OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "P-CAD")
                Dim pcOutputConfig As ConfigDLL.PCadOutputConfig = OutputConfig
                ' A P-CAD version other than the three listed stays in the P-CAD folder without a
                ' year subfolder.
                Select Case pcOutputConfig.Version
                    Case PcadVersion.Pcad2002
                        OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "2002")
                    Case PcadVersion.Pcad2004
                        OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "2004")
                    Case PcadVersion.Pcad2006
                        OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "2006")
                End Select
            Case PCBFormat.Pulsonix
                OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "Pulsonix")
            Case PCBFormat.Protel
                OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "Protel")
            Case PCBFormat.Ultiboard
                OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "Ultiboard")
            Case PCBFormat.Allegro
                OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "Allegro")
                Dim AllegroOutputConfig As ConfigDLL.AllegroOutputConfig = OutputConfig
                ' The Allegro subfolder is whatever text ConvertAllegroVersionToString returns for
                ' the version, unlike the fixed folder names used for Pads and P-CAD. It is the
                ' same text that DisplayOutputVersion shows, before upper-casing.
                OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, (PCBFunctions.ConvertAllegroVersionToString(AllegroOutputConfig.Version)))
            Case PCBFormat.BoardStation
                OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "Board Station")
            Case PCBFormat.Expedition
                OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "Expedition")
            Case PCBFormat.OrCAD
                OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "OrCAD Layout")
            Case PCBFormat.Altium
                OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, "Altium Designer")
        End Select

        ' Create the directory if it doesn't exist
        If IO.Directory.Exists(OutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(OutputConfig.LibraryDirectory)

    End Sub

    ''' <summary>
    ''' Adds a per-library folder under the format folder for Allegro and for McCad, PCad, Cadstar,
    ''' CR5000, Pantheon, Ultiboard and BoardStation. For any other format the directory is left as
    ''' it was and nothing is created. Like CreateFormatDirectories, it changes
    ''' OutputConfig.LibraryDirectory in place, and the public Translate restores the value after
    ''' each library.
    ''' </summary>
    Private Sub CreateLibraryDirectory(ByVal OutputConfig As ConfigDLL.OutputFormatConfig, ByVal LibraryName As String)

        Select Case OutputConfig.Format
            Case PCBFormat.Allegro
                ' Allegro receives the library folder first, and then the unit and code-path
                ' suffixes are added to that same folder name.
                OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, LibraryName)
                With OutputConfig
                    ' The units suffix is appended to the folder name rather than added as a
                    ' subfolder. For example, library "LibA" in mils on the old code path ends in
                    ' "LibA_th_OLD". Microns and Micrometers both use "_um", so the two
                    ' share a folder; millimetres get no suffix.
                    Select Case .OutputUnits
                        Case Units.Millimeters
                        Case Units.Mils
                            OutputConfig.LibraryDirectory = OutputConfig.LibraryDirectory + "_th"
                        Case Units.Microns
                            OutputConfig.LibraryDirectory = OutputConfig.LibraryDirectory + "_um"
                        Case Units.Micrometers
                            OutputConfig.LibraryDirectory = OutputConfig.LibraryDirectory + "_um"
                        Case Units.Inches
                            OutputConfig.LibraryDirectory = OutputConfig.LibraryDirectory + "_in"
                    End Select

                    ' NewCodeVersion False selects the older writer route in
                    ' Translate_XCAM_To_PCB, so the two Allegro routes write to different folders.
                    If .NewCodeVersion = False Then OutputConfig.LibraryDirectory = OutputConfig.LibraryDirectory + "_OLD"
                End With

                ' Create the directory if it doesn't exist
                If IO.Directory.Exists(OutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(OutputConfig.LibraryDirectory)
            Case PCBFormat.McCad, PCBFormat.PCad, PCBFormat.Cadstar, PCBFormat.CR5000, PCBFormat.Pantheon, PCBFormat.Ultiboard, PCBFormat.BoardStation
                ' These formats get the bare library name as their folder, with no unit or
                ' code-path suffix.
                OutputConfig.LibraryDirectory = IO.Path.Combine(OutputConfig.LibraryDirectory, LibraryName)
                ' Create the directory if it doesn't exist
                If IO.Directory.Exists(OutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(OutputConfig.LibraryDirectory)
        End Select

    End Sub

    ''' <summary>
    ''' Counts every part that the older writers will receive: the parts of each library plus the
    ''' loose parts. A Nothing list, or a library whose Parts is Nothing, counts as zero. For
    ''' example, libraries of 3 and 5 parts plus 2 loose parts give 10.
    ''' </summary>
    Private Function TotalParts(ByVal Libraries As List(Of PadsLibrary), _
        ByVal Parts As List(Of PadsLibraryPart)) As Long

        Dim NumParts As Long = 0

        ' Find the total number of Parts that are going to be translated
        If Libraries IsNot Nothing Then

            For Each pLibrary As PadsLibrary In Libraries

                If pLibrary.Parts IsNot Nothing Then
                    NumParts += pLibrary.Parts.Count
                End If

            Next
        End If

        If Parts IsNot Nothing Then
            NumParts += Parts.Count
        End If

        Return NumParts

    End Function


#Region "XCAM"


#Region "To_Translator_Import/Export"

    Private Sub Translate_XCAM_To_File(ByVal xLibrary As XCAMDLL.XCAMLibrary, ByVal xOutputConfig As ConfigDLL.XCAMOutputConfig)

        ' Initialize the XCAM Translator
        Dim XCAMTrans As New XCAMDLL.XCAMTrans
        ' Both properties are set before the call, so the XCAM writer reports to the same bar and
        ' status label as this class.
        XCAMTrans.ProgressBar = ProgressBar
        XCAMTrans.lblStatus = Status

        ' Translate the XCAM object
        XCAMTrans.Translate_XCAM_To_File(xLibrary, xOutputConfig)

    End Sub

    ''' <summary>
    ''' Reads the library called LibraryName from the XCAM input directory into xXCAM. Callers pass
    ''' Nothing and then use the variable, so they depend on XCAMTrans filling the ByRef argument.
    ''' </summary>
    Private Sub Translate_File_To_XCAM(ByVal LibraryName As String, ByVal xInputConfig As ConfigDLL.XCAMInputConfig, _
        ByRef xXCAM As XCAMDLL.XCAM)

        ' Initialize the XCAM Translator
        Dim XCAMTrans As New XCAMDLL.XCAMTrans
        XCAMTrans.ProgressBar = ProgressBar
        XCAMTrans.lblStatus = Status

        ' Translate the XCAM object
        XCAMTrans.Translate_File_To_XCAM(LibraryName, xInputConfig, xXCAM)

    End Sub

#Region "Pads Library"
    ''' <summary>
    ''' Parses a Pads library from disk into pLibrary through PadsTranslator, passing the version
    ''' from the input config as a separate argument.
    ''' </summary>
    Private Sub Translate_File_To_PadsLibrary(ByVal LibraryName As String, _
        ByVal pInputConfig As ConfigDLL.PadsInputConfig, _
        ByRef pLibrary As PadsLibrary)

        Dim PadsTranslator As New PadsTranslator
        PadsTranslator.ProgressBar = ProgressBar
        PadsTranslator.lblStatus = Status
        PadsTranslator.Translate_File_To_PadsLibrary(LibraryName, pInputConfig, pLibrary, pInputConfig.Version)

    End Sub

    ''' <summary>
    ''' Turns a parsed PadsLibrary into an XCAMLibrary through its Export method. When pLibrary is
    ''' Nothing, xLibrary keeps whatever the caller passed, which is Nothing at every call site in
    ''' this class.
    ''' </summary>
    Private Sub Translate_PadsLibrary_To_XCAM(ByVal pLibrary As PadsLibrary, _
        ByRef xLibrary As XCAMDLL.XCAMLibrary)

        If pLibrary IsNot Nothing Then
            With pLibrary
                .ProgressBar = ProgressBar
                .lblStatus = Status
                xLibrary = .Export
            End With
        End If

    End Sub

    ''' <summary>
    ''' Pushes written library files into a running application through COM automation. It attaches
    ''' to the instance registered as powerpcb.Application and checks that the instance's version
    ''' matches the version chosen in pOutputConfig. It then imports the LibraryName .p parts file
    ''' and .d decal file into the application library of the same name. On Error catches every
    ''' failure and ends it in a message box, so nothing is thrown to the caller.
    ''' </summary>
    Private Sub Translate_PadsLibrary_To_PadsBinary(ByVal Directory As String, _
        ByVal LibraryName As String, _
        ByVal pOutputConfig As ConfigDLL.PadsOutputConfig)

        Dim PowerPCBApp As Object

        Dim i As System.Int32
        Dim FileName As String
        Dim xDoc As Object
        Dim SearchLib As Object

        Dim TempFileName As String = ""
        Dim ProgressPos As Single

        Dim result As Object

        Dim chosenVersion As String = ""
        Dim intCurrentVersion As Integer

        On Error GoTo Automation_Fail
        ' GetObject with the path left out attaches only to an instance that is already running.
        ' If none is running, the error jumps to Automation_Fail.
        PowerPCBApp = GetObject(, "powerpcb.Application")
        xDoc = PowerPCBApp.ActiveDocument

        ' Exports the open document as text to temp.asc beside the executable only so that its
        ' first line can be read for the version. The second argument is passed through as
        ' written.
        FileName = Application.StartupPath & "\temp.asc"
        result = xDoc.ExportASCII(FileName, 16384)
        ' FreeFile returns the next unused legacy file number, which FileOpen, LineInput and
        ' FileClose share. Only the first line is read before the file is closed.
        i = FreeFile()

        Dim retValue As String

        FileOpen(i, FileName, OpenMode.Input)
        retValue = LineInput(i)
        FileClose(i)

        ' Cuts the first line down to the version token by keeping everything from the first V and
        ' dropping everything from the first - after it. A first line such as x V5.0-y becomes
        ' V5.0. If the line has no V, or no - after it, IndexOf returns -1, Remove throws, and the
        ' error goes to Automation_Fail.
        intCurrentVersion = retValue.IndexOf("V")
        retValue = retValue.Remove(0, intCurrentVersion)
        intCurrentVersion = retValue.IndexOf("-")
        retValue = retValue.Remove(intCurrentVersion, retValue.Length - intCurrentVersion)

        ' Maps the requested version to the text that the running application must report.
        ' PowerPCB_V2004_0 is compared with V5.0. For the later versions the token is first cut at
        ' its first dot, so V2007.1 read from the file compares as V2007. A version with no case
        ' keeps the initial value, which can never equal a token that starts with V, so the method
        ' ends at Automation_Version.
        Select Case pOutputConfig.Version
            Case PadsVersion.PowerPCB_V3_0
                chosenVersion = "V3.0"
            Case PadsVersion.PowerPCB_V3_5
                chosenVersion = "V3.5"
            Case PadsVersion.PowerPCB_V4_0
                chosenVersion = "V4.0"
            Case PadsVersion.PowerPCB_V5_0
                chosenVersion = "V5.0"
            Case PadsVersion.PowerPCB_V2004_0
                chosenVersion = "V5.0"
            Case PadsVersion.PowerPCB_V2005_0
                ' For example, V2005.2 is cut to V2005 here, so the V2005_0 and V2005_2 settings
                ' both accept any V2005 build.
                intCurrentVersion = retValue.IndexOf(".")
                retValue = retValue.Remove(intCurrentVersion, retValue.Length - intCurrentVersion)
                chosenVersion = "V2005"
            Case PadsVersion.PowerPCB_V2005_2
                intCurrentVersion = retValue.IndexOf(".")
                retValue = retValue.Remove(intCurrentVersion, retValue.Length - intCurrentVersion)
                chosenVersion = "V2005"
            Case PadsVersion.PowerPCB_V2007_0
                intCurrentVersion = retValue.IndexOf(".")
                retValue = retValue.Remove(intCurrentVersion, retValue.Length - intCurrentVersion)
                chosenVersion = "V2007"
            Case PadsVersion.PowerPCB_V9_0
                intCurrentVersion = retValue.IndexOf(".")
                retValue = retValue.Remove(intCurrentVersion, retValue.Length - intCurrentVersion)
                chosenVersion = "V9"
        End Select

        'Check to be sure that the current running application can import the libraries
        If (chosenVersion <> retValue) Then GoTo Automation_Version

        ProgressPos = 10
AddLib3:
        ' From here on, a failure is reported as the library missing from the application's
        ' library list, instead of as a connection problem.
        On Error GoTo Add_Lib_Fail

        If pOutputConfig.Version = PadsVersion.PowerPCB_V2007_0 Then

            ' Whether the version-specific .pt07 or .pt4 file exists decides the branch. When it
            ' exists, the library is looked up in the application's list and the .p file is
            ' imported into it. Otherwise the directory plus library name is first passed to
            ' ProcessParameter, and the list is searched afterwards.
            FileName = IO.Path.Combine(pOutputConfig.LibraryDirectory, LibraryName & ".pt07")

        Else

            FileName = IO.Path.Combine(pOutputConfig.LibraryDirectory, LibraryName & ".pt4")

        End If

        If IO.File.Exists(FileName) = True Then
            For Each SearchLib In PowerPCBApp.libraries
                ProgressPos = 20

                'Hiding Error (When cannot find decal)
                On Error GoTo Parts_not_imported
                ' The name comparison ignores case. The first matching library receives the
                ' import, and the loop stops there.
                If SearchLib.Name.ToUpper = LibraryName.ToUpper Then

                    'Hiding Error (When Decal already exists)
                    result = SearchLib.ImportLibraryItems(IO.Path.Combine(pOutputConfig.LibraryDirectory, LibraryName & ".p"))
                    Exit For
                End If
            Next
        Else

            ProgressPos = 30

            'Hiding Error (When cannot find decal)
            On Error GoTo Parts_not_imported
            ' ProcessParameter is called with the code exactly as written. The search that follows
            ' compares names with case, unlike the search in the branch above.
            PowerPCBApp.ProcessParameter(1900, IO.Path.Combine(pOutputConfig.LibraryDirectory, LibraryName))


            For Each SearchLib In PowerPCBApp.libraries
                If SearchLib.Name = LibraryName Then


                    'Hiding Error (When Decal already exists)
                    result = SearchLib.ImportLibraryItems(IO.Path.Combine(pOutputConfig.LibraryDirectory, LibraryName & ".p"))
                    Exit For
                End If
            Next
        End If

AddLib4:
        ProgressPos = 40
        On Error GoTo Add_Lib_Fail
        ' The same two-way choice is made for the decal side, based on the .pd07 or .pd4 file,
        ' importing LibraryName .d.
        If pOutputConfig.Version = PadsVersion.PowerPCB_V2007_0 Then

            FileName = IO.Path.Combine(pOutputConfig.LibraryDirectory, LibraryName & ".pd07")

        Else

            FileName = IO.Path.Combine(pOutputConfig.LibraryDirectory, LibraryName & ".pd4")

        End If

        If IO.File.Exists(FileName) = True Then
            ' Decal import errors from here on go to Decals_not_imported instead of Add_Lib_Fail.
            For Each SearchLib In PowerPCBApp.libraries

                'Hiding Error (When cannot find decal)
                On Error GoTo Decals_not_imported
                If SearchLib.Name.ToUpper = LibraryName.ToUpper Then
                    ProgressPos = 50
                    'Hiding Error (When Decal already exists)

                    result = SearchLib.ImportLibraryItems(IO.Path.Combine(pOutputConfig.LibraryDirectory, LibraryName & ".d"))
                    Exit For
                End If
            Next
        Else
            ProgressPos = 60

            'Hiding Error (When cannot find decal)

            On Error GoTo Decals_not_imported
            PowerPCBApp.ProcessParameter(1900, IO.Path.Combine(pOutputConfig.LibraryDirectory, LibraryName & ".d"))


            For Each SearchLib In PowerPCBApp.libraries
                ' Only the first library whose name matches, ignoring case, receives the decal
                ' import.
                If SearchLib.Name.ToUpper = LibraryName.ToUpper Then

                    'Hiding Error (When Decal already exists)
                    result = SearchLib.ImportLibraryItems(IO.Path.Combine(pOutputConfig.LibraryDirectory, LibraryName & ".d"))
                    Exit For
                End If
            Next
        End If

        ProgressPos = 0

        Exit Sub
' Each handler builds a message from resource text, shows it, and leaves the method. Once a
' handler has run, no later step takes place, so an error during the parts step means no decals
' are imported.
Automation_Fail:
        ' Environment.NewLine fills the placeholders of the formatted resource, which splits the
        ' message into lines.
        TempFileName = String.Format(My.Resources.CannotConnectToARunningPowerPCBServer0PleaseMakeSurePowerpcbIsOpen, Environment.NewLine)
        MsgBox(TempFileName, vbExclamation)


        Exit Sub

Automation_Version:
        TempFileName = String.Format(My.Resources.TheConnectedPowerPCBServerDoesnTMatch0TheFileVersionThatWasCreated0VersionMismatchCanResultInLibraryCorruption0ThisOperationHasBeenAborted, Environment.NewLine)
        MsgBox(TempFileName, vbExclamation)



        Exit Sub
' The message names the library that could not be found, between two resource texts.
Add_Lib_Fail:
        TempFileName = My.Resources.CannotFindWizardLibraryInThePowerPCBLibList & vbCrLf & LibraryName & _
        String.Format(My.Resources.MustBeAddedToPowerPCBLibList0AndAllowSearchCheckboxMustBeChecked, Environment.NewLine)
        MsgBox(TempFileName, vbExclamation)

        Exit Sub
' The library name is appended after the resource text, so the user can see which library failed.
Parts_not_imported:
        TempFileName = My.Resources.PartSNotImportedPartSMayAlreadyExistInPowerPCBLibrary & LibraryName
        MsgBox(TempFileName, vbExclamation)


        Exit Sub
Decals_not_imported:
        TempFileName = My.Resources.DecalSNotImportedDecalSMayAlreadyExistInPowerPCBLibrary & LibraryName
        MsgBox(TempFileName, vbExclamation)

        Exit Sub

    End Sub


#End Region

    ''' <summary>
    ''' Copies the configured layer names into the shared PCBVariables globals, which
    ''' SetAllegroConfigParameters and the matching Board Station and Expedition setups read. A name
    ''' left as Nothing does not overwrite its global. That global keeps the value set by an earlier
    ''' call or its initial value, so layer names carry over from one output format to the next
    ''' within the process.
    ''' </summary>
    Private Sub SetPadsLayers(ByVal pOutputConfig As ConfigDLL.PadsOutputConfig)

        ' Set the Layers to be used if the usrLayerNameX values are not nothing
        If pOutputConfig.usrLayerNameElecT IsNot Nothing Then PCBVariables.usrPadsLayerElecT = pOutputConfig.usrLayerNameElecT
        If pOutputConfig.usrLayerNameElecB IsNot Nothing Then PCBVariables.usrPadsLayerElecB = pOutputConfig.usrLayerNameElecB
        If pOutputConfig.usrLayerName3D IsNot Nothing Then PCBVariables.usrPadsLayer3D = pOutputConfig.usrLayerName3D
        If pOutputConfig.usrLayerNameAssy IsNot Nothing Then PCBVariables.usrPadsLayerAssy = pOutputConfig.usrLayerNameAssy
        If pOutputConfig.usrLayerNameAssyB IsNot Nothing Then PCBVariables.usrPadsLayerAssyb = pOutputConfig.usrLayerNameAssyb
        If pOutputConfig.usrLayerNameCY IsNot Nothing Then PCBVariables.usrPadsLayerCY = pOutputConfig.usrLayerNameCY
        If pOutputConfig.usrLayerNamePmask IsNot Nothing Then PCBVariables.usrPadsLayerPmask = pOutputConfig.usrLayerNamePmask
        If pOutputConfig.usrLayerNamePmaskB IsNot Nothing Then PCBVariables.usrPadsLayerPmaskb = pOutputConfig.usrLayerNamePmaskB
        If pOutputConfig.usrLayerNameSilk IsNot Nothing Then PCBVariables.usrPadsLayerSilk = pOutputConfig.usrLayerNameSilk
        If pOutputConfig.usrLayerNameSilkB IsNot Nothing Then PCBVariables.usrPadsLayerSilkb = pOutputConfig.usrLayerNameSilkB
        If pOutputConfig.usrLayerNameSilkName IsNot Nothing Then PCBVariables.usrPadsLayerSilkName = pOutputConfig.usrLayerNameSilkName
        If pOutputConfig.usrLayerNameSilkType IsNot Nothing Then PCBVariables.usrPadsLayerSilkType = pOutputConfig.usrLayerNameSilkType
        If pOutputConfig.usrLayerNameSmask IsNot Nothing Then PCBVariables.usrPadsLayerSmask = pOutputConfig.usrLayerNameSmask
        If pOutputConfig.usrLayerNameSmaskB IsNot Nothing Then PCBVariables.usrPadsLayerSmaskb = pOutputConfig.usrLayerNameSmaskB

    End Sub

    ''' <summary>
    ''' Reads LibraryName.XML from the XCAM input directory and turns it into Pads objects. Each
    ''' board that has land patterns becomes one PadsLibrary, each non-empty XCAM library becomes
    ''' another, and each top-level land pattern becomes a loose PadsLibraryPart. The libraries and
    ''' loose parts come back through the ByRef lists. With Write True they are also written to
    ''' pOutputConfig.LibraryDirectory and, if DirectImport is set, pushed into the running
    ''' application. The older writers call this with Write False and use the lists instead.
    ''' </summary>
    Private Sub Translate_XCAM_To_PadsLibrary(ByVal LibraryName As String, ByVal xInputConfig As ConfigDLL.XCAMInputConfig, _
        ByVal pOutputConfig As ConfigDLL.PadsOutputConfig, _
        ByRef pLibraries As List(Of PadsLibrary), _
        ByRef pParts As List(Of PadsLibraryPart), ByVal Write As Boolean, ByRef NumPartsTranslated As Integer)

        ' Create strings to point to the XCAM Input File
        Dim FileName As String = IO.Path.Combine(xInputConfig.LibraryDirectory, LibraryName & ".XML")

        ' Initialize a new XCAM File
        Dim xXCAM As New XCAMDLL.XCAM
        ' PartCount numbers parts across boards, libraries and loose land patterns alike, so one
        ' progress scale covers all three sections.
        Dim PartCount As Integer = 0
        Dim pPart As PadsLibraryPart = Nothing

        ' Initialize the progress bar
        UpdateProgress_TS(100, 0)

        ' Update the status of extraction
        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.ReadingInput))

        ' Read the XCAM file
        xXCAM.ProgressBar = ProgressBar
        ' FileName already contains the directory.
        xXCAM.Read(FileName)
        ' Converts the whole model, recursively, to the output units before any part is built, so
        ' every part below is created from coordinates already in OutputUnits.
        xXCAM.ChangeUnits(UnitType.Extract, pOutputConfig.OutputUnits, RecursionType.Recurse)

        ' Find the total number of Parts that are going to be translated
        Dim NumParts As Long = xXCAM.NumLandPatterns

        ' Set the layer configuration information
        SetPadsLayers(pOutputConfig)

        ' Update the status of translating
        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.TranslatingData))

        If xXCAM IsNot Nothing Then
            ' Process the Boards in the library
            If xXCAM.Boards IsNot Nothing Then
                For Each xBoard As XCAMDLL.XCAMBoard In xXCAM.Boards
                    If xBoard.LandPatterns IsNot Nothing Then
                        ' Board libraries are created with Millimeters for all three unit
                        ' arguments and no land-pattern or device name, while their parts use
                        ' OutputUnits.
                        Dim pLibrary As New PadsLibrary(pOutputConfig.Version, pOutputConfig.ExportAscii, xBoard.Name, _
                                                        Nothing, Nothing, PCBFormat.Pads, Units.Millimeters, _
                                                        Units.Millimeters, Units.Millimeters)
                        ' Process the Landpatterns in the board
                        For Each xLandPattern As XCAMDLL.XCAMLandPattern In xBoard.LandPatterns.LandPatterns
                            ' Convert the landpattern into a Pads Layout Part
                            pPart = New PadsLibraryPart(pOutputConfig.Version, pOutputConfig.ExportAscii, xLandPattern.UserLandPatternName, _
                                                        xLandPattern.UserDeviceName, _
                                                        pOutputConfig.OutputUnits, _
                                                        pOutputConfig.OutputUnits, _
                                                        pOutputConfig.OutputUnits)
                            ' Import receives the version, the ASCII flag, ExtendedLayers and
                            ' AlphaLoc from the output config. Every Import call in this method
                            ' passes the same arguments.
                            pPart.Import(xLandPattern, pOutputConfig.Version, pOutputConfig.ExportAscii, _
                                         pOutputConfig.ExtendedLayers, pOutputConfig.AlphaLoc)
                            ' Add the PadsLayoutPart to the PadsLayoutLibrary
                            pLibrary.Add(pPart)
                            ' Update progress bar
                            UpdateProgress_TS(NumParts, PartCount)
                            PartCount += 1
                        Next
                        ' Add the library to the library collection
                        If pLibraries Is Nothing Then pLibraries = New List(Of PadsLibrary)
                        ' pLibraries may arrive as Nothing, so it is created on first use. Any
                        ' entries the caller already put in the list are kept, and new ones are
                        ' added after them.
                        pLibraries.Add(pLibrary)
                    End If
                Next
            End If
            ' Process the Libraries
            If xXCAM.Libraries IsNot Nothing Then
                ' Instantiate the Pads Library object
                If pLibraries Is Nothing Then pLibraries = New List(Of PadsLibrary)
                ' For each library found in the XCAM library collection
                For Each xLibrary As XCAMDLL.XCAMLibrary In xXCAM.Libraries
                    If xLibrary IsNot Nothing Then
                        ' An XCAM library with no land patterns produces no Pads library at all.
                        Dim xParts As Integer = xLibrary.NumLandPatterns
                        If xParts <> 0 Then
                            ' Create a new library object
                            Dim pLibrary As New PadsLibrary(pOutputConfig.Version, pOutputConfig.ExportAscii, xLibrary.Name, _
                            xLibrary.UserLandPatternName, xLibrary.UserDeviceName, _
                            PCBFormat.Pads, pOutputConfig.OutputUnits, _
                            pOutputConfig.OutputUnits, _
                            pOutputConfig.OutputUnits)
                            ' Read each device and landpattern into the library object
                            For i As Integer = 0 To xLibrary.NumLandPatterns - 1
                                ' Find the device / landpattern at the current index in the library object
                                Dim xLandPattern As XCAMDLL.XCAMLandPattern = xLibrary.FindLandPattern(i)
                                ' Create a PadsLayout part object
                                pPart = New PadsLibraryPart(pOutputConfig.Version, pOutputConfig.ExportAscii, _
                                    xLandPattern.UserLandPatternName, xLandPattern.UserDeviceName, _
                                    pOutputConfig.OutputUnits, _
                                    pOutputConfig.OutputUnits, _
                                    pOutputConfig.OutputUnits)
                                ' Convert the device / landpattern to a PadsLayoutPart object
                                pPart.Import(xLandPattern, pOutputConfig.Version, pOutputConfig.ExportAscii, _
                                             pOutputConfig.ExtendedLayers, pOutputConfig.AlphaLoc)
                                ' Add the device / landpattern to the PadsLayoutLibrary object
                                pLibrary.Add(pPart)
                                ' Update the progress bar
                                UpdateProgress_TS(NumParts, PartCount)
                                PartCount += 1
                            Next
                            ' Add the library to the library collection
                            pLibraries.Add(pLibrary)
                        End If
                    End If

                Next
                ' The write loop sits inside the Libraries branch and walks all of pLibraries. It
                ' therefore also writes the board libraries built above, but only when
                ' xXCAM.Libraries is not Nothing.
                If Write = True Then
                    If pLibraries IsNot Nothing Then
                        ' Update the status of extraction
                        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.WritingOutput))
                        ' For each library in the collection
                        For Each pLibrary As PadsLibrary In pLibraries
                            ' The library reports write progress on the same bar. The status
                            ' already says writing, so the bar is the only progress shown per
                            ' file.
                            pLibrary.ProgressBar = ProgressBar
                            ' Write the file
                            If IO.Directory.Exists(pOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(pOutputConfig.LibraryDirectory)
                            ' The config's LibraryGenerate flag is passed to Write, unlike the
                            ' loose-part writes below, which always pass True.
                            pLibrary.Write(pOutputConfig.LibraryDirectory, pLibrary.Name, pOutputConfig.LibraryGenerate)
                            ' Direct import reads the LibraryName .p and .d files from the same
                            ' directory, so it is done right after that library's Write.
                            If pOutputConfig.DirectImport = True Then
                                ' Direct Import into PowerPCB
                                Translate_PadsLibrary_To_PadsBinary(pOutputConfig.LibraryDirectory, pLibrary.Name, pOutputConfig)
                            End If
                        Next
                    End If
                End If
            End If
            ' Extract the parts from the Landpatterns
            If xXCAM.LandPatterns IsNot Nothing Then
                ' Land patterns that hang directly off the model, outside any board or library,
                ' each become a loose part.
                For Each xLandPattern As XCAMDLL.XCAMLandPattern In xXCAM.LandPatterns
                    ' Convert the landpattern into a Pads Layout Part
                    pPart = New PadsLibraryPart(pOutputConfig.Version, pOutputConfig.ExportAscii, xLandPattern.UserLandPatternName, _
                                                xLandPattern.UserDeviceName, _
                                                pOutputConfig.OutputUnits, _
                                                pOutputConfig.OutputUnits, _
                                                pOutputConfig.OutputUnits)
                    pPart.Import(xLandPattern, pOutputConfig.Version, pOutputConfig.ExportAscii, _
                        pOutputConfig.ExtendedLayers, pOutputConfig.AlphaLoc)
                    ' pParts is created on first use, like pLibraries, and loose parts are
                    ' appended to it.
                    If pParts Is Nothing Then pParts = New List(Of PadsLibraryPart)
                    pParts.Add(pPart)
                    ' Update progress bar
                    UpdateProgress_TS(NumParts, PartCount)
                    PartCount += 1
                Next
                If Write = True Then
                    If pParts IsNot Nothing Then
                        ' For each library in the collection
                        For Each pPart In pParts
                            ' Create a library to hold the individual Part
                            Dim CurrentLibrary As New PadsLibrary(pOutputConfig.Version, pOutputConfig.ExportAscii, pPart.Name, pPart.UserLandPatternName, _
                                pPart.UserDeviceName, _
                                PCBFormat.Pads, _
                                Units.Millimeters, _
                                Units.Millimeters, _
                                Units.Millimeters)
                            CurrentLibrary.WizardVersion = xXCAM.GetWizardVersion
                            ' Add the part to the library
                            CurrentLibrary.Add(pPart)
                            ' Write the file
                            If IO.Directory.Exists(pOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(pOutputConfig.LibraryDirectory)
                            ' A slash in the part name becomes an underscore, because the name is
                            ' used as a file name and a slash would be read as a directory
                            ' separator. The direct import uses the same replaced name, so both
                            ' refer to the same files.
                            CurrentLibrary.Write(pOutputConfig.LibraryDirectory, pPart.Name.Replace("/", "_"), True)
                            If pOutputConfig.DirectImport = True Then
                                ' Direct Import into PowerPCB
                                Translate_PadsLibrary_To_PadsBinary(pOutputConfig.LibraryDirectory, pPart.Name.Replace("/", "_"), pOutputConfig)
                            End If
                        Next

                    End If
                End If
            End If
        Else
            MsgBox(My.Resources.XCAMObjectNotFound)
        End If

        NumPartsTranslated = NumParts
    End Sub

    ''' <summary>
    ''' Adapter for Pulsonix output. It builds a PadsOutputConfig with version PowerPCB_V5_0, binary
    ''' form (ExportAscii False) and no direct import, copies the directory, the generate flag and
    ''' twelve layer names, and runs the Pads library translation. Settings that are not copied,
    ''' such as OutputUnits, ExtendedLayers, AlphaLoc and the silk name and type layers, keep the
    ''' values of a new PadsOutputConfig.
    ''' </summary>
    Private Sub Translate_XCAM_To_PadsLibrary(ByVal LibraryName As String, ByVal xInputConfig As ConfigDLL.XCAMInputConfig, _
        ByVal pulOutputConfig As ConfigDLL.PulsonixOutputConfig, _
        ByRef pLibraries As List(Of PadsLibrary), _
        ByRef pParts As List(Of PadsLibraryPart), ByVal Write As Boolean, ByRef NumPartsTranslated As Integer)

        ' Create Ascii Output Config
        Dim pOutputConfig As New ConfigDLL.PadsOutputConfig

        ' Assign Ascii config
        pOutputConfig.LibraryGenerate = pulOutputConfig.LibraryGenerate
        ' With direct import off, Pulsonix output never connects to a running application.
        pOutputConfig.DirectImport = False
        pOutputConfig.ExportAscii = False
        pOutputConfig.LibraryDirectory = pulOutputConfig.LibraryDirectory
        ' The fixed version matches the V5.0 text that DisplayOutputVersion shows for Pulsonix.
        pOutputConfig.Version = PadsVersion.PowerPCB_V5_0
        pOutputConfig.usrLayerName3D = pulOutputConfig.usrLayerName3D
        pOutputConfig.usrLayerNameAssy = pulOutputConfig.usrLayerNameAssy
        pOutputConfig.usrLayerNameAssyB = pulOutputConfig.usrLayerNameAssyB
        pOutputConfig.usrLayerNameCY = pulOutputConfig.usrLayerNameCY
        pOutputConfig.usrLayerNameElecB = pulOutputConfig.usrLayerNameElecB
        pOutputConfig.usrLayerNameElecT = pulOutputConfig.usrLayerNameElecT

        pOutputConfig.usrLayerNamePmask = pulOutputConfig.usrLayerNamePmask
        pOutputConfig.usrLayerNamePmaskb = pulOutputConfig.usrLayerNamePmaskb
        pOutputConfig.usrLayerNameSilk = pulOutputConfig.usrLayerNameSilk
        pOutputConfig.usrLayerNameSilkb = pulOutputConfig.usrLayerNameSilkb
        pOutputConfig.usrLayerNameSmask = pulOutputConfig.usrLayerNameSmask
        pOutputConfig.usrLayerNameSmaskb = pulOutputConfig.usrLayerNameSmaskb

        ' Call the Translation function
        Translate_XCAM_To_PadsLibrary(LibraryName, xInputConfig, pOutputConfig, _
        pLibraries, pParts, Write, NumPartsTranslated)

    End Sub

    ''' <summary>
    ''' Altium adapter with the same mapping as the Pulsonix one, except that ExportAscii comes from
    ''' the Altium config. Translate_XCAM_To_PCB calls it only when that flag is False; the ASCII
    ''' case goes to the Translate_XCAM_To_PadsAscii overload instead.
    ''' </summary>
    Private Sub Translate_XCAM_To_PadsLibrary(ByVal LibraryName As String, ByVal xInputConfig As ConfigDLL.XCAMInputConfig, _
        ByVal aOutputConfig As ConfigDLL.AltiumOutputConfig, _
        ByRef pLibraries As List(Of PadsLibrary), _
        ByRef pParts As List(Of PadsLibraryPart), ByVal Write As Boolean, ByRef NumPartsTranslated As Integer)

        ' Create Ascii Output Config
        Dim pOutputConfig As New ConfigDLL.PadsOutputConfig

        ' Assign Ascii config
        pOutputConfig.LibraryGenerate = aOutputConfig.LibraryGenerate
        pOutputConfig.DirectImport = False
        pOutputConfig.ExportAscii = aOutputConfig.ExportAscii
        pOutputConfig.LibraryDirectory = aOutputConfig.LibraryDirectory
        pOutputConfig.Version = PadsVersion.PowerPCB_V5_0
        pOutputConfig.usrLayerName3D = aOutputConfig.usrLayerName3D
        pOutputConfig.usrLayerNameAssy = aOutputConfig.usrLayerNameAssy
        pOutputConfig.usrLayerNameAssyB = aOutputConfig.usrLayerNameAssyB
        pOutputConfig.usrLayerNameCY = aOutputConfig.usrLayerNameCY
        pOutputConfig.usrLayerNameElecB = aOutputConfig.usrLayerNameElecB
        pOutputConfig.usrLayerNameElecT = aOutputConfig.usrLayerNameElecT

        pOutputConfig.usrLayerNamePmask = aOutputConfig.usrLayerNamePmask
        pOutputConfig.usrLayerNamePmaskb = aOutputConfig.usrLayerNamePmaskb
        pOutputConfig.usrLayerNameSilk = aOutputConfig.usrLayerNameSilk
        pOutputConfig.usrLayerNameSilkb = aOutputConfig.usrLayerNameSilkb
        pOutputConfig.usrLayerNameSmask = aOutputConfig.usrLayerNameSmask
        pOutputConfig.usrLayerNameSmaskb = aOutputConfig.usrLayerNameSmaskb

        ' Call the Translation function
        Translate_XCAM_To_PadsLibrary(LibraryName, xInputConfig, pOutputConfig, _
        pLibraries, pParts, Write, NumPartsTranslated)

    End Sub

    ''' <summary>
    ''' Writes Pads ASCII (.asc) files straight from LibraryName.XML: one file per board that has
    ''' land patterns, one per non-empty library, and one per top-level land pattern, each named
    ''' after its board, library or part. Unlike the library route, it never calls ChangeUnits. Each
    ''' PadsAscii object and each part takes the read, store and extract units of the element it
    ''' came from, and a file's Units is that element's extract units.
    ''' </summary>
    Private Sub Translate_XCAM_To_PadsAscii(ByVal LibraryName As String, ByVal xInputConfig As ConfigDLL.XCAMInputConfig, _
        ByVal pOutputConfig As ConfigDLL.PadsOutputConfig, ByRef NumPartsTranslated As Integer)

        ' Create strings to point to the XCAM Input File
        Dim FileName As String = IO.Path.Combine(xInputConfig.LibraryDirectory, LibraryName & ".XML")

        ' Initialize a new XCAM File
        Dim xXCAM As New XCAMDLL.XCAM
        Dim PartCount As Integer = 0
        Dim pPart As PadsLibraryPart = Nothing

        ' Initialize the progress bar
        UpdateProgress_TS(100, 0)

        ' Update the status of extraction
        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.ReadingInput))

        ' Read the XCAM file
        xXCAM.ProgressBar = ProgressBar
        ' No ChangeUnits call follows the read, so coordinates stay in the file's units and each
        ' output records its own units instead.
        xXCAM.Read(FileName)

        ' Find the total number of Parts that are going to be translated
        Dim NumParts As Long = xXCAM.NumLandPatterns

        ' Set the layer configuration information
        SetPadsLayers(pOutputConfig)

        ' Update the status of translating
        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.TranslatingData))

        If xXCAM IsNot Nothing Then
            ' Process the Boards in the library
            If xXCAM.Boards IsNot Nothing Then
                For Each xBoard As XCAMDLL.XCAMBoard In xXCAM.Boards
                    If xBoard.LandPatterns IsNot Nothing Then
                        ' Each board gets its own PadsAscii document built with that board's
                        ' units, and parts are added to the document instead of to a library.
                        Dim pAscii As New PadsAscii(PCBFormat.Pads, xBoard.ReadUnits, xBoard.StoreUnits, xBoard.ExtractUnits)
                        pAscii.Version = pOutputConfig.Version
                        pAscii.WizardVersion = xXCAM.GetWizardVersion
                        pAscii.Units = xBoard.ExtractUnits
                        Dim pLibrary As New PadsLibrary(pOutputConfig.Version, pOutputConfig.ExportAscii, xBoard.Name, _
                                                        Nothing, Nothing, PCBFormat.Pads, Units.Millimeters, _
                                                        Units.Millimeters, Units.Millimeters)
                        ' Process the Landpatterns in the board
                        For Each xLandPattern As XCAMDLL.XCAMLandPattern In xBoard.LandPatterns.LandPatterns
                            ' Convert the landpattern into a Pads Layout Part
                            pPart = New PadsLibraryPart(pOutputConfig.Version, pOutputConfig.ExportAscii, _
                                        xLandPattern.UserLandPatternName, xLandPattern.UserDeviceName, _
                                        xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                            pPart.Import(xLandPattern, pOutputConfig.Version, pOutputConfig.ExportAscii, pOutputConfig.ExtendedLayers, pOutputConfig.AlphaLoc)
                            ' Add the PadsLayoutPart to the PadsLayoutLibrary
                            pAscii.Add(pPart)
                            ' Update progress bar
                            UpdateProgress_TS(NumParts, PartCount)
                            PartCount += 1
                        Next
                        ' Write the Ascii file
                        If IO.Directory.Exists(pOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(pOutputConfig.LibraryDirectory)
                        ' The board's file is written as soon as all its land patterns are added,
                        ' and is named after the board.
                        pAscii.Write(pOutputConfig.LibraryDirectory, xBoard.Name & ".asc")
                    End If
                Next
            End If
            ' Process the Libraries
            If xXCAM.Libraries IsNot Nothing Then
                ' For each library found in the XCAM library collection
                For Each xLibrary As XCAMDLL.XCAMLibrary In xXCAM.Libraries
                    If xLibrary IsNot Nothing Then
                        Dim xParts As Integer = xLibrary.NumLandPatterns
                        If xParts <> 0 Then
                            ' Each non-empty library gets its own PadsAscii document, built with
                            ' that library's units.
                            Dim pAscii As New PadsAscii(PCBFormat.Pads, xLibrary.ReadUnits, xLibrary.StoreUnits, xLibrary.ExtractUnits)
                            pAscii.Version = pOutputConfig.Version
                            pAscii.WizardVersion = xXCAM.GetWizardVersion
                            pAscii.Units = xLibrary.ExtractUnits
                            ' Create a new library object
                            Dim pLibrary As New PadsLibrary(pOutputConfig.Version, pOutputConfig.ExportAscii, xLibrary.Name, _
                            Nothing, Nothing, _
                            PCBFormat.Pads, Units.Millimeters, _
                            Units.Millimeters, _
                            Units.Millimeters)
                            ' Read each device and landpattern into the library object
                            For i As Integer = 0 To xLibrary.NumLandPatterns - 1
                                ' Find the device / landpattern at the current index in the library object
                                Dim xLandPattern As XCAMDLL.XCAMLandPattern = xLibrary.FindLandPattern(i)
                                ' Create a PadsLayout part object
                                pPart = New PadsLibraryPart(pOutputConfig.Version, pOutputConfig.ExportAscii, xLandPattern.UserLandPatternName, xLandPattern.UserDeviceName, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                                ' Convert the device / landpattern to a PadsLayoutPart object
                                pPart.Import(xLandPattern, pOutputConfig.Version, pOutputConfig.ExportAscii, pOutputConfig.ExtendedLayers, pOutputConfig.AlphaLoc)
                                ' Add the device / landpattern to the PadsLayoutLibrary object
                                pAscii.Add(pPart)
                                ' Update the progress bar
                                UpdateProgress_TS(NumParts, PartCount)
                                PartCount += 1
                            Next
                            ' Write the Ascii file
                            If IO.Directory.Exists(pOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(pOutputConfig.LibraryDirectory)
                            ' Only the library's Name is taken from pLibrary, so the file name is
                            ' the XCAM library's name plus .asc.
                            pAscii.Write(pOutputConfig.LibraryDirectory, pLibrary.Name & ".asc")
                        End If
                    End If
                Next
            End If
            ' Extract the parts from the Landpatterns
            If xXCAM.LandPatterns IsNot Nothing Then
                ' Each top-level land pattern becomes its own ASCII file, and this loop does not
                ' advance PartCount.
                For Each xLandPattern As XCAMDLL.XCAMLandPattern In xXCAM.LandPatterns
                    ' Convert the landpattern into a Pads Layout Part
                    Dim pAscii As New PadsAscii(PCBFormat.Pads, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                    pAscii.Version = pOutputConfig.Version
                    pAscii.Units = xLandPattern.ExtractUnits
                    pAscii.WizardVersion = xXCAM.GetWizardVersion
                    pPart = New PadsLibraryPart(pOutputConfig.Version, pOutputConfig.ExportAscii, xLandPattern.UserLandPatternName, xLandPattern.UserDeviceName, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                    pPart.Import(xLandPattern, pOutputConfig.Version, pOutputConfig.ExportAscii, pOutputConfig.ExtendedLayers, pOutputConfig.AlphaLoc)
                    pAscii.Add(pPart)
                    ' Write the Ascii file
                    If IO.Directory.Exists(pOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(pOutputConfig.LibraryDirectory)
                    pAscii.Write(pOutputConfig.LibraryDirectory, pPart.Name & ".asc")
                Next
            End If
            ' Update progress bar
            UpdateProgress_TS(NumParts, PartCount)
            PartCount += 1
        Else
            MsgBox(My.Resources.XCAMObjectNotFound)
        End If

        NumPartsTranslated = NumParts
    End Sub


    ''' <summary>
    ''' Altium ASCII adapter: fixed PowerPCB_V5_0, ExportAscii True, no library generation and no
    ''' direct import, plus the directory and twelve layer names from the Altium config.
    ''' </summary>
    Private Sub Translate_XCAM_To_PadsAscii(ByVal LibraryName As String, ByVal xInputConfig As ConfigDLL.XCAMInputConfig, _
    ByVal aOutputConfig As ConfigDLL.AltiumOutputConfig, ByRef NumPartsTranslated As Integer)

        ' Create Ascii Output Config
        Dim pOutputConfig As New ConfigDLL.PadsOutputConfig

        ' Assign Ascii config
        pOutputConfig.LibraryGenerate = False
        pOutputConfig.DirectImport = False
        pOutputConfig.ExportAscii = True
        pOutputConfig.LibraryDirectory = aOutputConfig.LibraryDirectory
        pOutputConfig.Version = PadsVersion.PowerPCB_V5_0
        pOutputConfig.usrLayerName3D = aOutputConfig.usrLayerName3D
        pOutputConfig.usrLayerNameAssy = aOutputConfig.usrLayerNameAssy
        pOutputConfig.usrLayerNameAssyB = aOutputConfig.usrLayerNameAssyB
        pOutputConfig.usrLayerNameCY = aOutputConfig.usrLayerNameCY
        pOutputConfig.usrLayerNameElecB = aOutputConfig.usrLayerNameElecB
        pOutputConfig.usrLayerNameElecT = aOutputConfig.usrLayerNameElecT

        pOutputConfig.usrLayerNamePmask = aOutputConfig.usrLayerNamePmask
        pOutputConfig.usrLayerNamePmaskb = aOutputConfig.usrLayerNamePmaskb
        pOutputConfig.usrLayerNameSilk = aOutputConfig.usrLayerNameSilk
        pOutputConfig.usrLayerNameSilkb = aOutputConfig.usrLayerNameSilkb
        pOutputConfig.usrLayerNameSmask = aOutputConfig.usrLayerNameSmask
        pOutputConfig.usrLayerNameSmaskb = aOutputConfig.usrLayerNameSmaskb

        ' Call the Translation function
        Translate_XCAM_To_PadsAscii(LibraryName, xInputConfig, pOutputConfig, _
        NumPartsTranslated)

    End Sub

    ''' <summary>
    ''' Protel adapter with the same mapping as the Altium ASCII one, but fixed at PowerPCB_V3_5,
    ''' which is the version DisplayOutputVersion shows for Protel.
    ''' </summary>
    Private Sub Translate_XCAM_To_PadsAscii(ByVal LibraryName As String, ByVal xInputConfig As ConfigDLL.XCAMInputConfig, _
    ByVal proOutputConfig As ConfigDLL.ProtelOutputConfig, ByRef NumPartsTranslated As Integer)

        ' Create Ascii Output Config
        Dim pOutputConfig As New ConfigDLL.PadsOutputConfig

        ' Assign Ascii config
        pOutputConfig.LibraryGenerate = False
        pOutputConfig.DirectImport = False
        pOutputConfig.ExportAscii = True
        pOutputConfig.LibraryDirectory = proOutputConfig.LibraryDirectory
        pOutputConfig.Version = PadsVersion.PowerPCB_V3_5
        pOutputConfig.usrLayerName3D = proOutputConfig.usrLayerName3D
        pOutputConfig.usrLayerNameAssy = proOutputConfig.usrLayerNameAssy
        pOutputConfig.usrLayerNameAssyB = proOutputConfig.usrLayerNameAssyB
        pOutputConfig.usrLayerNameCY = proOutputConfig.usrLayerNameCY
        pOutputConfig.usrLayerNameElecB = proOutputConfig.usrLayerNameElecB
        pOutputConfig.usrLayerNameElecT = proOutputConfig.usrLayerNameElecT

        pOutputConfig.usrLayerNamePmask = proOutputConfig.usrLayerNamePmask
        pOutputConfig.usrLayerNamePmaskb = proOutputConfig.usrLayerNamePmaskb
        pOutputConfig.usrLayerNameSilk = proOutputConfig.usrLayerNameSilk
        pOutputConfig.usrLayerNameSilkb = proOutputConfig.usrLayerNameSilkb
        pOutputConfig.usrLayerNameSmask = proOutputConfig.usrLayerNameSmask
        pOutputConfig.usrLayerNameSmaskb = proOutputConfig.usrLayerNameSmaskb

        ' Call the Translation function
        Translate_XCAM_To_PadsAscii(LibraryName, xInputConfig, pOutputConfig, _
        NumPartsTranslated)

    End Sub


#End Region

#Region "To_Application_Import"

    ''' <summary>
    ''' Builds one PadsLibrary in memory from an XCAMLibrary that is already loaded, without reading
    ''' or writing files; the caller writes the result or passes it on. Parts are created with no
    ''' names and with Millimeters units, and Import supplies their content. When the library has no
    ''' land patterns, pLibrary is not assigned and keeps the caller's value.
    ''' </summary>
    Private Sub Translate_XCAM_To_PadsLibrary(ByVal LibraryName As String, _
        ByVal xLibrary As XCAMDLL.XCAMLibrary, _
        ByRef pLibrary As PadsLibrary, _
        ByVal pVersion As PadsVersion, _
        ByVal ExportAscii As Boolean, _
        ByVal ExtendedLayers As Boolean, ByVal AlphaLoc As AlphaLocType)

        ' Initialize a new XCAM File
        Dim xXCAM As New XCAMDLL.XCAM
        Dim PartCount As Integer = 0
        Dim pPart As PadsLibraryPart = Nothing

        ' Initialize the progress bar
        UpdateProgress_TS(100, 0)

        ' Update the status of extraction
        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.ReadingInput))

        xXCAM.ProgressBar = ProgressBar

        ' Find the total number of Parts that are going to be translated
        Dim NumParts As Long = xLibrary.NumLandPatterns

        ' Update the status of translating
        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.TranslatingData))

        If xLibrary IsNot Nothing Then

            ' Process the Libraries

            If xLibrary IsNot Nothing Then
                Dim xParts As Integer = xLibrary.NumLandPatterns
                ' An empty XCAM library leaves pLibrary unassigned, and the caller's next step
                ' then receives whatever the variable held before, which is Nothing at every call
                ' site here.
                If xParts <> 0 Then
                    ' Create a new library object
                    pLibrary = New PadsLibrary(pVersion, ExportAscii, xLibrary.Name, Nothing, Nothing, _
                        PCBFormat.Pads, Units.Millimeters, Units.Millimeters, Units.Millimeters)
                    ' Read each device and landpattern into the library object
                    For i As Integer = 0 To xLibrary.NumLandPatterns - 1
                        ' Find the device / landpattern at the current index in the library object
                        Dim xLandPattern As XCAMDLL.XCAMLandPattern = xLibrary.FindLandPattern(i)
                        ' Create a PadsLayout part object
                        pPart = New PadsLibraryPart(pVersion, ExportAscii, Nothing, Nothing, Units.Millimeters, Units.Millimeters, Units.Millimeters)
                        ' Convert the device / landpattern to a PadsLayoutPart object
                        pPart.Import(xLandPattern, pVersion, ExportAscii, ExtendedLayers, AlphaLoc)
                        ' Add the device / landpattern to the PadsLayoutLibrary object
                        pLibrary.Add(pPart)
                        ' Update the progress bar
                        UpdateProgress_TS(NumParts, PartCount)
                        ' The counter moves after the update, as in the file-reading route, so the
                        ' last part shows (N-1)/N.
                        PartCount += 1
                    Next
                End If
            End If

        End If

    End Sub

#End Region

#End Region

#Region "Pads"

#Region "To_Translator_Import/Export"

    ''' <summary>
    ''' Parses LibraryName.p and LibraryName.d from the input directory through PartData, one part
    ''' per Read call, into a new PadsLibrary. The Try/Finally disposes PartData even if parsing
    ''' throws partway through.
    ''' </summary>
    Private Sub Translate_Pads_To_PadsLibrary(ByRef pLibrary As PadsLibrary, ByVal LibraryName As String, ByVal pInputConfig As ConfigDLL.PadsInputConfig)


        ' Create strings to point to the Pads Input Files
        Dim PartFile As String = IO.Path.Combine(pInputConfig.LibraryDirectory, LibraryName & ".p")
        Dim DecalFile As String = IO.Path.Combine(pInputConfig.LibraryDirectory, LibraryName & ".d")

        ' Initialize the progress bar
        UpdateProgress_TS(100, 0)

        ' Update the status of extraction
        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.ReadingInput))

        ' Instantiate the PartData class
        Dim PartData As New PartData(DecalFile, PartFile, pInputConfig.LibraryDirectory)
        Try
        ' The library is created with version Unknown and ExportAscii False, because this parse
        ' does not set a target version.
        pLibrary = New PadsLibrary(PadsVersion.Unknown, False, LibraryName, Nothing, Nothing, PCBFormat.Pads, Units.Millimeters, Units.Millimeters, Units.Millimeters)
        ' Read is called once before the loop and again at the end of each pass, and each pass
        ' imports the part made current by the Read before it. Because Not binds tighter than And,
        ' and And tighter than Or, the loop continues while Read returns anything other than -1 or
        ' 99. A return of 10 also continues.
        Dim nResult As Single = PartData.Read
        Dim PartCount As Integer = 0
        Dim NumParts As Long = PartData.NumberOfParts
        Do While Not nResult = -1 And Not nResult = 99 Or nResult = 10
            Dim Part As New PadsLibraryPart(PadsVersion.Unknown, False, Nothing, Nothing, Units.Millimeters, Units.Millimeters, Units.Millimeters)
            Part.Import(PartData)
            pLibrary.Add(Part)
            ' The counter moves before the update here, so the last part shows 100 percent. With 3
            ' parts the bar shows 33, 67 and 100.
            PartCount += 1
            UpdateProgress_TS(NumParts, PartCount)
            nResult = PartData.Read
        Loop

        Finally
            PartData.Dispose()
        End Try

    End Sub

#Region "Pads Library"

    ''' <summary>
    ''' Writes a parsed Pads library under ConfigLibrary.Name, always with True for the generate
    ''' argument. The four overloads differ only in their config type, and the compiler picks one
    ''' from the static type of the third argument.
    ''' </summary>
    Private Sub Translate_PadsLibrary_To_File(ByVal pLibrary As PadsLibrary, ByVal ConfigLibrary As ConfigDLL.ConfigLibrary, _
        ByVal pOutputConfig As ConfigDLL.PadsOutputConfig)

        If pLibrary IsNot Nothing Then
            If IO.Directory.Exists(pOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(pOutputConfig.LibraryDirectory)
            pLibrary.Write(pOutputConfig.LibraryDirectory, ConfigLibrary.Name, True)
        End If

    End Sub

    ''' <summary>
    ''' Pulsonix overload; only the directory comes from the config.
    ''' </summary>
    Private Sub Translate_PadsLibrary_To_File(ByVal pLibrary As PadsLibrary, ByVal ConfigLibrary As ConfigDLL.ConfigLibrary, _
    ByVal pulOutputConfig As ConfigDLL.PulsonixOutputConfig)

        If pLibrary IsNot Nothing Then
            If IO.Directory.Exists(pulOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(pulOutputConfig.LibraryDirectory)
            pLibrary.Write(pulOutputConfig.LibraryDirectory, ConfigLibrary.Name, True)
        End If

    End Sub

    ''' <summary>
    ''' Protel overload; only the directory comes from the config.
    ''' </summary>
    Private Sub Translate_PadsLibrary_To_File(ByVal pLibrary As PadsLibrary, ByVal ConfigLibrary As ConfigDLL.ConfigLibrary, _
    ByVal proOutputConfig As ConfigDLL.ProtelOutputConfig)

        If pLibrary IsNot Nothing Then
            If IO.Directory.Exists(proOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(proOutputConfig.LibraryDirectory)
            pLibrary.Write(proOutputConfig.LibraryDirectory, ConfigLibrary.Name, True)
        End If

    End Sub

    ''' <summary>
    ''' Altium overload; only the directory comes from the config.
    ''' </summary>
    Private Sub Translate_PadsLibrary_To_File(ByVal pLibrary As PadsLibrary, ByVal ConfigLibrary As ConfigDLL.ConfigLibrary, _
        ByVal aOutputConfig As ConfigDLL.AltiumOutputConfig)

        If pLibrary IsNot Nothing Then
            If IO.Directory.Exists(aOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(aOutputConfig.LibraryDirectory)
            pLibrary.Write(aOutputConfig.LibraryDirectory, ConfigLibrary.Name, True)
        End If

    End Sub

#End Region

#End Region

#End Region

#Region "OrCAD"

#Region "To_Translator_Import/Export"
    ''' <summary>
    ''' Writes OrCAD libraries through OrcadTranslator and copies the translator's part count into
    ''' the ByRef argument.
    ''' </summary>
    Private Sub Translate_OrCAD_To_File(ByVal OrCAD As List(Of OrCADLayoutLibrary), ByRef NumPartsTranslated As Integer)

        Dim ort As New OrcadTranslator
        ort.ProgressBar = ProgressBar
        ort.lblStatus = Status
        ort.Translate_Orcad_To_File(OrCAD)
        NumPartsTranslated = ort.NumPartsTranslated

    End Sub

#Region "OrCAD Layout"


    ''' <summary>
    ''' Converts one OrCAD library to an XCAMLibrary. NumPartsTranslated receives the translator's
    ''' count, which a later step of the same route may overwrite.
    ''' </summary>
    Private Sub Translate_OrCAD_To_XCAM(ByVal oLibrary As OrCADLayoutLibrary, ByRef xLibrary As XCAMDLL.XCAMLibrary, ByRef NumPartsTranslated As Integer)

        ' Initialize the XCAM Translator
        Dim ort As New OrcadTranslator
        ort.ProgressBar = ProgressBar
        ort.lblStatus = Status
        ort.Translate_Orcad_To_XCAM(oLibrary, xLibrary)
        NumPartsTranslated = ort.NumPartsTranslated

    End Sub

    ''' <summary>
    ''' Builds OrCAD libraries from an XCAM model into the ByRef list, using the output config's
    ''' settings.
    ''' </summary>
    Private Sub Translate_XCAM_To_OrCAD(ByVal xXCAM As XCAMDLL.XCAM, ByRef Orcad As List(Of OrCADLayoutLibrary), ByVal oOutputConfig As ConfigDLL.OrcadOutputConfig)

        ' Initialize the XCAM Translator
        Dim ort As New OrcadTranslator
        ort.ProgressBar = ProgressBar
        ort.lblStatus = Status

        ort.Translate_XCAM_To_Orcad(xXCAM, Orcad, oOutputConfig)

    End Sub

    ''' <summary>
    ''' Reads LibraryName through OrcadTranslator into oLibrary. Callers pass Nothing and rely on
    ''' the ByRef argument being filled.
    ''' </summary>
    Private Sub Translate_File_To_Orcad(ByVal LibraryName As String, ByRef oLibrary As OrCADLayoutLibrary, ByVal InputConfig As ConfigDLL.OrcadInputConfig)

        ' Initialize the XCAM Translator
        Dim ort As New OrcadTranslator
        ort.ProgressBar = ProgressBar
        ort.lblStatus = Status
        ort.Translate_File_To_Orcad(LibraryName, oLibrary, InputConfig)

    End Sub


#End Region
#End Region
#End Region

#Region "Eagle"


#Region "To_Translator_Import/Export"

#Region "Eagle Library"

    ''' <summary>
    ''' The two Translate_XCAM_To_Eagle overloads differ only in taking a whole XCAM model or a
    ''' single XCAMLibrary. The OrCAD route uses the library form.
    ''' </summary>
    Private Sub Translate_XCAM_To_Eagle(ByVal xXCAM As XCAMDLL.XCAM, ByRef Eagle As List(Of EagleLibrary), ByVal eOutputConfig As ConfigDLL.EagleOutputConfig)

        ' Initialize the XCAM Translator
        Dim ert As New EagleTranslator
        ert.ProgressBar = ProgressBar
        ert.lblStatus = Status
        ert.Translate_XCAM_To_Eagle(xXCAM, Eagle, eOutputConfig)

    End Sub

    Private Sub Translate_XCAM_To_Eagle(ByVal xLibrary As XCAMDLL.XCAMLibrary, ByRef Eagle As List(Of EagleLibrary), ByVal eOutputConfig As ConfigDLL.EagleOutputConfig)

        ' Initialize the XCAM Translator
        Dim ert As New EagleTranslator
        ert.ProgressBar = ProgressBar
        ert.lblStatus = Status
        ert.Translate_XCAM_To_Eagle(xLibrary, Eagle, eOutputConfig)

    End Sub

    ''' <summary>
    ''' Unlike the writers that take a ByRef count, this one stores the translator's count straight
    ''' into the NumPartsTranslated field. The McCad, Cadstar, CR5000, Pantheon, Ultiboard, Allegro
    ''' and Expedition file writers do the same.
    ''' </summary>
    Private Sub Translate_Eagle_To_File(ByVal Eagle As List(Of EagleLibrary))

        ' Initialize the XCAM Translator
        Dim ert As New EagleTranslator
        ert.ProgressBar = ProgressBar
        ert.lblStatus = Status
        ert.Translate_Eagle_To_File(Eagle)
        NumPartsTranslated = ert.NumPartsTranslated

    End Sub

#End Region

#End Region

#End Region

#Region "McCad"

#Region "To_Translator_Import/Export"

    ''' <summary>
    ''' Builds McCad libraries from an XCAM model for the route taken when NewCodeVersion is True.
    ''' </summary>
    Private Sub Translate_XCAM_To_McCad(ByVal xXCAM As XCAMDLL.XCAM, ByRef McCad As List(Of McCadLibrary), ByVal eOutputConfig As ConfigDLL.McCadOutputConfig)

        ' Initialize the XCAM Translator
        Dim mct As New McCadTranslator
        mct.ProgressBar = ProgressBar
        mct.lblStatus = Status
        mct.Translate_XCAM_To_McCad(xXCAM, McCad, eOutputConfig)

    End Sub

    ''' <summary>
    ''' Writes the McCad libraries and stores the translator's count in the field.
    ''' </summary>
    Private Sub Translate_McCad_To_File(ByVal McCad As List(Of McCadLibrary))

        ' Initialize the XCAM Translator
        Dim mct As New McCadTranslator
        mct.ProgressBar = ProgressBar
        mct.lblStatus = Status
        mct.Translate_McCad_To_File(McCad)
        NumPartsTranslated = mct.NumPartsTranslated

    End Sub

#End Region


#Region "McCadOLD"
    ''' <summary>
    ''' Writes one Pads part through the older McCad writer. pPart.Export supplies the PartData,
    ''' since the local starts as Nothing. A part whose PartData reports a slot is not written but
    ''' is still counted in NumPartsWritten. FileNumber, CurrentPartNumber and NumPartsWritten are
    ''' the caller's running counters, and they go to Write in generate mode, so one set of counters
    ''' serves every part of a run.
    ''' </summary>
    Private Sub Translate_PadsLibraryPart_To_McCad(ByVal pPart As PadsLibraryPart, ByVal LibraryName As String, _
     ByVal mOutputConfig As ConfigDLL.McCadOutputConfig, ByRef FileNumber As Integer, ByRef CurrentPartNumber As Integer, _
     ByRef NumPartsWritten As Integer, ByVal NumParts As Long, ByVal PartCount As Integer)

        Dim PartData As PartData = Nothing
        Dim PadStructMax As Integer = 120

        ' Grab the part data from the part
        pPart.Export(PartData)
        ' The progress bar is handed on to PartData, and the overall position is reported once for
        ' each part.
        PartData.ProgressBar = ProgressBar
        UpdateProgress_TS(NumParts, PartCount)

        If PartData.SlotFound = False Then

            ' A new writer object is made for each part. State that must persist from part to part
            ' lives only in the ByRef counters.
            Dim McCad_Lib As New McCadLibrary_Old(mOutputConfig)

            McCad_Lib.Read(PartData)
            ' With LibraryGenerate set, the part goes to Write together with the library name and
            ' the running counters. Otherwise each part is written on its own with the .pcbasc
            ' extension and counted here.
            If mOutputConfig.LibraryGenerate = True Then
                McCad_Lib.Write(mOutputConfig.LibraryDirectory, _
                FileNumber, _
                ".pcbasc", _
                LibraryName, _
                CurrentPartNumber, _
                PadStructMax, _
                PartData.NumberOfParts, _
                NumPartsWritten)
            Else
                McCad_Lib.Write(mOutputConfig.LibraryDirectory, ".pcbasc")
                NumPartsWritten += 1
            End If
        Else
            NumPartsWritten += 1
        End If

        ' Dispose of the part data
        PartData.Dispose()

    End Sub

    ''' <summary>
    ''' Older McCad route over the lists from Translate_XCAM_To_PadsLibrary: library parts first,
    ''' then loose parts, all sharing one set of counters. The progress position restarts at 0 for
    ''' each library while the total stays the grand total. With libraries of 3 and 5 parts and 2
    ''' loose parts (total 10), the bar shows 0 to 20 percent, then 0 to 40, then 50 and 60 for the
    ''' loose parts. The reported count is that total.
    ''' </summary>
    Private Sub Translate_PadsLibrary_To_McCad(ByVal Libraries As List(Of PadsLibrary), ByVal Parts As List(Of PadsLibraryPart), ByVal mOutputConfig As ConfigDLL.McCadOutputConfig, _
        ByRef NumPartsTranslated As Integer)

        ' Initialize the Pointers that will be used to track each library
        Dim FileNumber As Integer = 1
        Dim CurrentPartNumber As Integer = 1
        Dim NumPartsWritten As Integer = 0

        ' Check to see if the output directory exists
        If IO.Directory.Exists(mOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(mOutputConfig.LibraryDirectory)

        ' Initialize the progress bar
        Dim NumParts As Integer = TotalParts(Libraries, Parts)
        Dim PartCount As Long = 0
        Dim PartNumber As Integer = 0

        ' Read the Pads Part Header Library into the PadsLibrary class
        If Libraries IsNot Nothing Then

            For Each pLibrary As PadsLibrary In Libraries

                ' Each library resets the status to writing and drops the bar back to that
                ' library's first position.
                PartNumber = 0
                UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.WritingOutput))
                UpdateProgress_TS(NumParts, PartNumber)

                If pLibrary.Parts IsNot Nothing Then
                    For Each pPart As PadsLibraryPart In pLibrary.Parts
                        Translate_PadsLibraryPart_To_McCad(pPart, pLibrary.Name, mOutputConfig, FileNumber, CurrentPartNumber, NumPartsWritten, NumParts, PartNumber)
                        PartCount += 1
                        PartNumber += 1
                    Next
                End If

            Next

        End If

        ' Read the Pads Part Header Library into the PadsLibrary class
        If Parts IsNot Nothing Then

            For Each pPart As PadsLibraryPart In Parts

                ' A loose part uses its own name as the library name passed to the writer.
                Translate_PadsLibraryPart_To_McCad(pPart, pPart.Name, mOutputConfig, FileNumber, CurrentPartNumber, NumPartsWritten, NumParts, PartNumber)
                PartCount += 1
                PartNumber += 1

            Next

        End If


        NumPartsTranslated = NumParts

    End Sub

    ''' <summary>
    ''' Single-library form used by the OrCAD route. It writes every part of pLibrary with a fresh
    ''' set of counters and reports Num_Parts. Nothing happens when pLibrary is Nothing, and
    ''' NumPartsTranslated then keeps its earlier value.
    ''' </summary>
    Private Sub Translate_PadsLibrary_To_McCad(ByVal pLibrary As PadsLibrary, ByVal mOutputConfig As ConfigDLL.McCadOutputConfig, _
            ByRef NumPartsTranslated As Integer)

        ' Initialize the Pointers that will be used to track each library
        Dim FileNumber As Integer = 1
        Dim CurrentPartNumber As Integer = 1
        Dim NumPartsWritten As Integer = 0

        ' Read the Pads Part Header Library into the PadsLibrary class
        If pLibrary IsNot Nothing Then
            ' Check to see if the output directory exists
            If IO.Directory.Exists(mOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(mOutputConfig.LibraryDirectory)
            ' The progress total here is just this library's part count, so the bar runs from 0 up
            ' to (N-1)/N.
            Dim NumParts As Integer = pLibrary.Num_Parts
            Dim pPartCount2 As Integer = 0
            pPartCount2 = 0
            UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.WritingOutput))
            UpdateProgress_TS(NumParts, pPartCount2)
            If pLibrary.Parts IsNot Nothing Then
                For Each pPart As PadsLibraryPart In pLibrary.Parts
                    Translate_PadsLibraryPart_To_McCad(pPart, pLibrary.Name, mOutputConfig, FileNumber, CurrentPartNumber, NumPartsWritten, NumParts, pPartCount2)
                    pPartCount2 += 1
                Next
            End If

            NumPartsTranslated = NumParts
        End If


    End Sub

    ''' <summary>
    ''' Streams LibraryName .p and .d straight from the Pads input files into the older McCad
    ''' writer, without building a PadsLibrary. PartData receives the McCad output directory as its
    ''' third argument. After the loop, the last Read result, which is -1 or 99, becomes the process
    ''' exit code.
    ''' </summary>
    Private Sub Translate_Pads_To_McCad(ByVal LibraryName As String, ByVal pInputConfig As ConfigDLL.PadsInputConfig, _
    ByVal mOutputConfig As ConfigDLL.McCadOutputConfig)

        Dim FileNumber As Integer = 1
        Dim CurrentPartNumber As Integer = 1

        ' Create strings to point to the Pads Input Files
        Dim pFile As String = IO.Path.Combine(pInputConfig.LibraryDirectory, LibraryName & ".p")
        Dim dFile As String = IO.Path.Combine(pInputConfig.LibraryDirectory, LibraryName & ".d")


        Dim PartData As New PartData(dFile, pFile, mOutputConfig.LibraryDirectory)

        Dim PadStructMax As Integer = 120
        ' Check to see if the output directory exists
        If IO.Directory.Exists(mOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(mOutputConfig.LibraryDirectory)
        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.WritingOutput))
        UpdateProgress_TS(100, 0)
        Dim nResult As Single = PartData.Read
        Dim NumParts As Integer = PartData.NumberOfParts
        Dim pPartCount2 As Integer = 0
        Do While Not nResult = -1 And Not nResult = 99 Or nResult = 10

            ' pPartCount2 changes in three places. It is passed ByRef to Write as its written
            ' count when LibraryGenerate is set, and it is incremented here for parts written
            ' singly and for slotted parts. The same variable is the progress count and the value
            ' reported as NumPartsTranslated.
            If PartData.SlotFound = False Then

                ' One writer object per part read, as in the per-part helper above.
                Dim McCad_Lib As New McCadLibrary_Old(mOutputConfig)

                McCad_Lib.Read(PartData)
                If mOutputConfig.LibraryGenerate = True Then
                    McCad_Lib.Write(mOutputConfig.LibraryDirectory, _
                    FileNumber, _
                    ".pcbasc", _
                    LibraryName, _
                    CurrentPartNumber, _
                    PadStructMax, _
                    PartData.NumberOfParts, _
                    pPartCount2)
                Else
                    McCad_Lib.Write(mOutputConfig.LibraryDirectory, ".pcbasc")
                    pPartCount2 += 1
                End If
            Else
                pPartCount2 += 1
            End If
            ' In generate mode, the progress position is whatever Write left in pPartCount2.
            UpdateProgress_TS(NumParts, pPartCount2)

            nResult = PartData.Read
        Loop
        NumPartsTranslated = pPartCount2
        ' Setting Environment.ExitCode does not end the process; the value is used only when the
        ' process exits.
        Environment.ExitCode = nResult

        ' Dispose of the part data
        PartData.Dispose()

    End Sub

#End Region

#End Region


#Region "Cadstar"

#Region "To_Translator_Import/Export"

    ''' <summary>
    ''' Builds CADSTAR libraries from an XCAM model for the route taken when NewCodeVersion is True.
    ''' </summary>
    Private Sub Translate_XCAM_To_Cadstar(ByVal xXCAM As XCAMDLL.XCAM, ByRef Cadstar As List(Of CADSTARLibrary), ByVal cOutputConfig As ConfigDLL.CADSTAROutputConfig)

        ' Initialize the XCAM Translator
        Dim [cstr] As New CADSTARTranslator
        ' The square brackets let a local be named cstr, which would otherwise be read as the CStr
        ' conversion keyword.
        [cstr].ProgressBar = ProgressBar
        [cstr].lblStatus = Status
        [cstr].Translate_XCAM_To_CADSTAR(xXCAM, Cadstar, cOutputConfig)

    End Sub

    ''' <summary>
    ''' Writes the CADSTAR libraries and stores the translator's count in the field.
    ''' </summary>
    Private Sub Translate_Cadstar_To_File(ByVal Cadstar As List(Of CADSTARLibrary))

        ' Initialize the XCAM Translator
        Dim [cstr] As New CADSTARTranslator
        [cstr].ProgressBar = ProgressBar
        [cstr].lblStatus = Status
        [cstr].Translate_CADSTAR_To_File(Cadstar)
        NumPartsTranslated = [cstr].NumPartsTranslated

    End Sub

#End Region

#Region "CadstarOLD"
    ''' <summary>
    ''' Writes one Pads part as a .cpa file through the older CADSTAR writer. A new writer object is
    ''' made for each part, and Write receives only the directory and extension.
    ''' </summary>
    Private Sub Translate_PadsLibraryPart_To_Cadstar(ByVal pPart As PadsLibraryPart, ByVal LibraryName As String, _
ByVal cOutputConfig As ConfigDLL.CADSTAROutputConfig, ByRef FileNumber As Integer, ByRef CurrentPartNumber As Integer, _
ByRef NumPartsWritten As Integer, ByVal NumParts As Long, ByVal PartCount As Integer)

        Dim PartData As PartData = Nothing
        Dim CadstarMaxFileSize As Long = 300000

        ' Grab the part data from the part
        pPart.Export(PartData)
        PartData.ProgressBar = ProgressBar
        UpdateProgress_TS(NumParts, PartCount)

        ' Slotted parts are not filtered here, unlike the McCad helper, so every exported part
        ' goes to the writer.
        Dim CAD_Lib As New CADSTARLibrary_Old(cOutputConfig)

        CAD_Lib.Read(PartData)
        CAD_Lib.Write(cOutputConfig.LibraryDirectory, ".cpa")

        ' Dispose of the part data
        PartData.Dispose()

    End Sub

    ''' <summary>
    ''' Older CADSTAR route over libraries and loose parts. Progress and the reported total follow
    ''' the same scheme as the McCad list walker above.
    ''' </summary>
    Private Sub Translate_PadsLibrary_To_Cadstar(ByVal Libraries As List(Of PadsLibrary), ByVal Parts As List(Of PadsLibraryPart), ByVal cOutputConfig As ConfigDLL.CADSTAROutputConfig, _
        ByRef NumPartsTranslated As Integer)

        ' Initialize the Pointers that will be used to track each library
        Dim FileNumber As Integer = 1
        Dim CurrentPartNumber As Integer = 1
        Dim NumPartsWritten As Integer = 0

        ' Check to see if the output directory exists
        If IO.Directory.Exists(cOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(cOutputConfig.LibraryDirectory)

        ' Initialize the progress bar
        Dim NumParts As Integer = TotalParts(Libraries, Parts)
        Dim PartCount As Long = 0
        Dim PartNumber As Integer = 0

        ' Read the Pads Part Header Library into the PadsLibrary class
        If Libraries IsNot Nothing Then

            For Each pLibrary As PadsLibrary In Libraries

                ' Each library restarts its progress position at 0 against the grand total.
                PartNumber = 0
                UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.WritingOutput))
                UpdateProgress_TS(NumParts, PartNumber)

                If pLibrary.Parts IsNot Nothing Then
                    For Each pPart As PadsLibraryPart In pLibrary.Parts
                        Translate_PadsLibraryPart_To_Cadstar(pPart, pLibrary.Name, cOutputConfig, FileNumber, CurrentPartNumber, NumPartsWritten, NumParts, PartNumber)
                        PartCount += 1
                        PartNumber += 1
                    Next
                End If

            Next

        End If

        ' Read the Pads Part Header Library into the PadsLibrary class
        If Parts IsNot Nothing Then

            For Each pPart As PadsLibraryPart In Parts

                Translate_PadsLibraryPart_To_Cadstar(pPart, pPart.Name, cOutputConfig, FileNumber, CurrentPartNumber, NumPartsWritten, NumParts, PartNumber)
                PartCount += 1
                PartNumber += 1

            Next

        End If

        NumPartsTranslated = NumParts

    End Sub

    ''' <summary>
    ''' Single-library CADSTAR form used from the OrCAD route. It does nothing when pLibrary is
    ''' Nothing.
    ''' </summary>
    Private Sub Translate_PadsLibrary_To_Cadstar(ByVal pLibrary As PadsLibrary, ByVal cOutputConfig As ConfigDLL.CADSTAROutputConfig, _
                ByRef NumPartsTranslated As Integer)
        ' Initialize the Pointers that will be used to track each library
        Dim FileNumber As Integer = 1
        Dim CurrentPartNumber As Integer = 1
        Dim NumPartsWritten As Integer = 0

        ' Read the Pads Part Header Library into the PadsLibrary class
        If pLibrary IsNot Nothing Then
            ' Check to see if the output directory exists
            If IO.Directory.Exists(cOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(cOutputConfig.LibraryDirectory)
            Dim NumParts As Integer = pLibrary.Num_Parts
            Dim PartNumber As Integer = 0
            PartNumber = 0
            UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.WritingOutput))
            UpdateProgress_TS(NumParts, PartNumber)
            If pLibrary.Parts IsNot Nothing Then
                For Each pPart As PadsLibraryPart In pLibrary.Parts
                    Translate_PadsLibraryPart_To_Cadstar(pPart, pLibrary.Name, cOutputConfig, FileNumber, CurrentPartNumber, NumPartsWritten, NumParts, PartNumber)
                    PartNumber += 1
                Next
            End If

            NumPartsTranslated = NumParts
        End If


    End Sub

    ''' <summary>
    ''' Streams parts from the Pads input files into the older CADSTAR writer, with one writer
    ''' object and one .cpa write per part. Every part read is counted, and the last Read result
    ''' becomes the exit code, as in Translate_Pads_To_McCad.
    ''' </summary>
    Private Sub Translate_Pads_To_Cadstar(ByVal LibraryName As String, ByVal pInputConfig As ConfigDLL.PadsInputConfig, _
    ByVal cOutputConfig As ConfigDLL.CADSTAROutputConfig)
        Dim FileNumber As Integer = 1
        Dim CurrentPartNumber As Integer = 1

        ' Create strings to point to the Pads Input Files
        Dim pFile As String = IO.Path.Combine(pInputConfig.LibraryDirectory, LibraryName & ".p")
        Dim dFile As String = IO.Path.Combine(pInputConfig.LibraryDirectory, LibraryName & ".d")


        Dim PartData As New PartData(dFile, pFile, cOutputConfig.LibraryDirectory)

        Dim CadstarMaxFileSize As Long = 300000
        ' Check to see if the output directory exists
        If IO.Directory.Exists(cOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(cOutputConfig.LibraryDirectory)
        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.WritingOutput))
        UpdateProgress_TS(100, 0)
        Dim nResult As Single = PartData.Read
        Dim NumParts As Integer = PartData.NumberOfParts
        Dim PartNumber As Integer = 0
        Do While Not nResult = -1 And Not nResult = 99 Or nResult = 10

            Dim CAD_Lib As New CADSTARLibrary_Old(cOutputConfig)

            CAD_Lib.Read(PartData)
            CAD_Lib.Write(cOutputConfig.LibraryDirectory, ".cpa")

            ' The counter moves before the update, so the last part shows 100 percent.
            PartNumber += 1
            UpdateProgress_TS(NumParts, PartNumber)

            nResult = PartData.Read
        Loop
        NumPartsTranslated = PartNumber
        Environment.ExitCode = nResult

        ' Dispose of the part data
        PartData.Dispose()

    End Sub

#End Region

#End Region

#Region "Pcad"

    ''' <summary>
    ''' Writes one part as a .lia file. The PcadLibrary receives the version text from
    ''' ConvertPcadVersionToString, which is the same text DisplayOutputVersion shows before
    ''' upper-casing.
    ''' </summary>
    Private Sub Translate_PadsLibraryPart_To_Pcad(ByVal pPart As PadsLibraryPart, ByVal LibraryName As String, ByVal pcOutputConfig As ConfigDLL.PCadOutputConfig, ByRef FileNumber As Integer, ByRef CurrentPartNumber As Integer, ByRef NumPartsWritten As Integer, ByVal NumParts As Long, ByVal PartCount As Integer)

        Dim PartData As PartData = Nothing

        ' Grab the part data from the part
        pPart.Export(PartData)
        PartData.ProgressBar = ProgressBar

        UpdateProgress_TS(NumParts, PartCount)
        Dim pcad_Lib As New PcadLibrary(PCBFunctions.ConvertPcadVersionToString(pcOutputConfig.Version), pcOutputConfig)

        pcad_Lib.Read(PartData)
        pcad_Lib.Write(pcOutputConfig.LibraryDirectory, ".lia")

        ' Dispose of the part data
        PartData.Dispose()

    End Sub

    ''' <summary>
    ''' Older P-CAD route. It keeps a single PartCount that restarts at 0 for each library and then
    ''' continues into the loose parts, which gives the same progress pattern as the other list
    ''' walkers.
    ''' </summary>
    Private Sub Translate_PadsLibrary_To_Pcad(ByVal Libraries As List(Of PadsLibrary), ByVal Parts As List(Of PadsLibraryPart), ByVal pcOutputConfig As ConfigDLL.PCadOutputConfig, _
        ByRef NumPartsTranslated As Integer)

        ' Initialize the Pointers that will be used to track each library
        Dim FileNumber As Integer = 1
        Dim CurrentPartNumber As Integer = 1
        Dim NumPartsWritten As Integer = 0

        ' Check to see if the output directory exists
        If IO.Directory.Exists(pcOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(pcOutputConfig.LibraryDirectory)

        ' Initialize the progress bar
        Dim NumParts As Integer = TotalParts(Libraries, Parts)
        Dim PartCount As Integer = 0

        ' Read the Pads Part Header Library into the PadsLibrary class
        If Libraries IsNot Nothing Then

            For Each pLibrary As PadsLibrary In Libraries

                PartCount = 0

                UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.WritingOutput))
                UpdateProgress_TS(NumParts, PartCount)

                If pLibrary.Parts IsNot Nothing Then
                    For Each pPart As PadsLibraryPart In pLibrary.Parts
                        Translate_PadsLibraryPart_To_Pcad(pPart, pLibrary.Name, pcOutputConfig, FileNumber, CurrentPartNumber, NumPartsWritten, NumParts, PartCount)
                        PartCount += 1
                    Next
                End If

            Next

        End If

        ' Read the Pads Part Header Library into the PadsLibrary class
        If Parts IsNot Nothing Then

            For Each pPart As PadsLibraryPart In Parts

                Translate_PadsLibraryPart_To_Pcad(pPart, pPart.Name, pcOutputConfig, FileNumber, CurrentPartNumber, NumPartsWritten, NumParts, PartCount)
                PartCount += 1

            Next

        End If

        NumPartsTranslated = NumParts

    End Sub

    ''' <summary>
    ''' Single-library P-CAD form used from the OrCAD route. It does nothing when pLibrary is
    ''' Nothing.
    ''' </summary>
    Private Sub Translate_PadsLibrary_To_Pcad(ByVal pLibrary As PadsLibrary, ByVal pcOutputConfig As ConfigDLL.PCadOutputConfig, _
        ByRef NumPartsTranslated As Integer)

        ' Initialize the Pointers that will be used to track each library
        Dim FileNumber As Integer = 1
        Dim CurrentPartNumber As Integer = 1
        Dim NumPartsWritten As Integer = 0

        ' Read the Pads Part Header Library into the PadsLibrary class
        If pLibrary IsNot Nothing Then
            ' Check to see if the output directory exists
            If IO.Directory.Exists(pcOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(pcOutputConfig.LibraryDirectory)
            Dim NumParts As Integer = pLibrary.Num_Parts
            Dim PartCount As Integer = 0
            PartCount = 0
            UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.WritingOutput))
            UpdateProgress_TS(NumParts, PartCount)
            If pLibrary.Parts IsNot Nothing Then
                For Each pPart As PadsLibraryPart In pLibrary.Parts
                    Translate_PadsLibraryPart_To_Pcad(pPart, pLibrary.Name, pcOutputConfig, FileNumber, CurrentPartNumber, NumPartsWritten, NumParts, PartCount)
                    PartCount += 1
                Next
            End If

            NumPartsTranslated = NumParts
        End If

    End Sub

    ''' <summary>
    ''' Streams parts from the Pads input files into .lia files, with one PcadLibrary per part, all
    ''' built with the configured version's text.
    ''' </summary>
    Private Sub Translate_Pads_To_Pcad(ByVal LibraryName As String, ByVal pInputConfig As ConfigDLL.PadsInputConfig, _
    ByVal pcOutputConfig As ConfigDLL.PCadOutputConfig)

        Dim FileNumber As Integer = 1
        Dim CurrentPartNumber As Integer = 1

        ' Create strings to point to the Pads Input Files
        Dim pFile As String = IO.Path.Combine(pInputConfig.LibraryDirectory, LibraryName & ".p")
        Dim dFile As String = IO.Path.Combine(pInputConfig.LibraryDirectory, LibraryName & ".d")


        Dim PartData As New PartData(dFile, pFile, pcOutputConfig.LibraryDirectory)

        Dim PcadMaxFileSize As Long = 300000
        ' Check to see if the output directory exists
        If IO.Directory.Exists(pcOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(pcOutputConfig.LibraryDirectory)
        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.WritingOutput))
        UpdateProgress_TS(100, 0)
        Dim nResult As Single = PartData.Read
        Dim NumParts As Integer = PartData.NumberOfParts
        Dim PartNumber As Integer = 0
        Do While Not nResult = -1 And Not nResult = 99 Or nResult = 10

            Dim pcad_Lib As New PcadLibrary(PCBFunctions.ConvertPcadVersionToString(pcOutputConfig.Version), pcOutputConfig)

            pcad_Lib.Read(PartData)
            pcad_Lib.Write(pcOutputConfig.LibraryDirectory, ".lia")

            PartNumber += 1
            UpdateProgress_TS(NumParts, PartNumber)

            nResult = PartData.Read
        Loop
        NumPartsTranslated = PartNumber
        ' The loop can only end on -1 or 99, so one of those two values becomes the exit code.
        Environment.ExitCode = nResult

        ' Dispose of the part data
        PartData.Dispose()

    End Sub

#End Region

#Region "CR5000"

#Region "To_Translator_Import/Export"

    ''' <summary>
    ''' Builds CR-5000 libraries from an XCAM model for the route taken when NewCodeVersion is True.
    ''' </summary>
    Private Sub Translate_XCAM_To_CR5000(ByVal xXCAM As XCAMDLL.XCAM, ByRef CR5000 As List(Of CR5000Library), ByVal crOutputConfig As ConfigDLL.CR5000OutputConfig)

        ' Initialize the XCAM Translator
        Dim crt As New CR5000Translator
        crt.ProgressBar = ProgressBar
        crt.lblStatus = Status
        crt.Translate_XCAM_To_CR5000(xXCAM, CR5000, crOutputConfig)

    End Sub

    ''' <summary>
    ''' Writes the CR-5000 libraries and stores the translator's count in the field.
    ''' </summary>
    Private Sub Translate_CR5000_To_File(ByVal CR5000 As List(Of CR5000Library))

        ' Initialize the XCAM Translator
        Dim crt As New CR5000Translator
        crt.ProgressBar = ProgressBar
        crt.lblStatus = Status
        crt.Translate_CR5000_To_File(CR5000)
        NumPartsTranslated = crt.NumPartsTranslated

    End Sub

#End Region

#Region "CR5000OLD"
    ''' <summary>
    ''' Writes one part to a .ftf file with the older CR-5000 writer. The batch-file writer passed
    ''' in is attached before Read, and FTPLibrary is copied from the config before Write.
    ''' </summary>
    Private Sub Translate_PadsLibraryPart_To_CR5000(ByVal CR5000Import As IO.StreamWriter, ByVal pPart As PadsLibraryPart, ByVal LibraryName As String, _
        ByVal crOutputConfig As ConfigDLL.CR5000OutputConfig, ByRef FileNumber As Integer, ByRef CurrentPartNumber As Integer, _
        ByRef NumPartsWritten As Integer, ByVal NumParts As Long, ByVal PartCount As Integer)


        Dim PartData As PartData = Nothing

        ' Grab the part data from the part
        pPart.Export(PartData)
        PartData.ProgressBar = ProgressBar
        UpdateProgress_TS(NumParts, PartCount)

        Dim cr_Lib As New CR5000Library_Old(crOutputConfig)
        cr_Lib.CR5000Import = CR5000Import
        cr_Lib.Read(PartData)
        cr_Lib.FTPLibrary = crOutputConfig.FTPLibrary
        cr_Lib.Write(crOutputConfig.LibraryDirectory, ".ftf")

        ' Dispose of the part data
        PartData.Dispose()

    End Sub

    ''' <summary>
    ''' Older CR-5000 route over the lists. CR5000Import stays Nothing in this method and is passed
    ''' to every part as such, so the Close at the end is skipped.
    ''' </summary>
    Private Sub Translate_PadsLibrary_To_CR5000(ByVal Libraries As List(Of PadsLibrary), ByVal Parts As List(Of PadsLibraryPart), ByVal crOutputConfig As ConfigDLL.CR5000OutputConfig, _
    ByRef NumPartsTranslated As Integer)

        ' Initialize the Pointers that will be used to track each library
        Dim FileNumber As Integer = 1
        Dim CurrentPartNumber As Integer = 1
        Dim NumPartsWritten As Integer = 0

        ' Check to see if the output directory exists
        If IO.Directory.Exists(crOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(crOutputConfig.LibraryDirectory)

        ' Initialize the progress bar
        Dim NumParts As Integer = TotalParts(Libraries, Parts)
        Dim PartCount As Long = 0
        Dim PartNumber As Integer = 0
        Dim CR5000Import As IO.StreamWriter = Nothing

        ' Read the Pads Part Header Library into the PadsLibrary class
        If Libraries IsNot Nothing Then

            For Each pLibrary As PadsLibrary In Libraries

                PartNumber = 0

                UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.WritingOutput))
                UpdateProgress_TS(NumParts, PartNumber)

                If pLibrary.Parts IsNot Nothing Then
                    For Each pPart As PadsLibraryPart In pLibrary.Parts

                        Translate_PadsLibraryPart_To_CR5000(CR5000Import, pPart, pLibrary.Name, crOutputConfig, FileNumber, CurrentPartNumber, NumPartsWritten, NumParts, PartNumber)
                        PartCount += 1
                        PartNumber += 1
                    Next
                End If

            Next

        End If

        ' Read the Pads Part Header Library into the PadsLibrary class
        If Parts IsNot Nothing Then

            For Each pPart As PadsLibraryPart In Parts

                Translate_PadsLibraryPart_To_CR5000(CR5000Import, pPart, pPart.Name, crOutputConfig, FileNumber, CurrentPartNumber, NumPartsWritten, NumParts, PartNumber)
                PartCount += 1
                PartNumber += 1

            Next

        End If

        If CR5000Import IsNot Nothing Then
            CR5000Import.Close()
        End If

        NumPartsTranslated = NumParts

    End Sub

    Private Sub Translate_PadsLibrary_To_CR5000(ByVal pLibrary As PadsLibrary, ByVal crOutputConfig As ConfigDLL.CR5000OutputConfig, _
        ByRef NumPartsTranslated As Integer)


        ' Initialize the Pointers that will be used to track each library
        Dim FileNumber As Integer = 1
        Dim CurrentPartNumber As Integer = 1
        Dim NumPartsWritten As Integer = 0

        ' Read the Pads Part Header Library into the PadsLibrary class
        If pLibrary IsNot Nothing Then
            ' Check to see if the output directory exists
            If IO.Directory.Exists(crOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(crOutputConfig.LibraryDirectory)
            ' Progress here runs against this library's own part count, reset to 0 at the start.
            Dim NumParts As Integer = pLibrary.Num_Parts
            Dim PartNumber As Integer = 0
            PartNumber = 0
            ' Initialize the Cr5000 import file
            Dim CR5000Import As IO.StreamWriter = Nothing
            UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.WritingOutput))
            UpdateProgress_TS(NumParts, PartNumber)
            If pLibrary.Parts IsNot Nothing Then
                For Each pPart As PadsLibraryPart In pLibrary.Parts
                    Translate_PadsLibraryPart_To_CR5000(CR5000Import, pPart, pLibrary.Name, crOutputConfig, FileNumber, CurrentPartNumber, NumPartsWritten, NumParts, PartNumber)
                    PartNumber += 1
                Next

            End If
            NumPartsTranslated = NumParts
        End If


    End Sub

    ''' <summary>
    ''' Streams parts from the Pads input files to .ftf files with the older CR-5000 writer. This is
    ''' the only CR-5000 route here that opens an import batch file and shares it with every part.
    ''' </summary>
    Private Sub Translate_Pads_To_CR5000(ByVal LibraryName As String, ByVal pInputConfig As ConfigDLL.PadsInputConfig, _
    ByVal crOutputConfig As ConfigDLL.CR5000OutputConfig)

        Dim FileNumber As Integer = 1
        Dim CurrentPartNumber As Integer = 1

        ' Create strings to point to the Pads Input Files
        Dim pFile As String = IO.Path.Combine(pInputConfig.LibraryDirectory, LibraryName & ".p")
        Dim dFile As String = IO.Path.Combine(pInputConfig.LibraryDirectory, LibraryName & ".d")


        Dim PartData As New PartData(dFile, pFile, crOutputConfig.LibraryDirectory)

        ' Check to see if the output directory exists
        If IO.Directory.Exists(crOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(crOutputConfig.LibraryDirectory)
        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.WritingOutput))
        UpdateProgress_TS(100, 0)
        ' One batch file, CR5000Import.bat in the output directory, is opened for the whole run
        ' and shared by every part's writer. Opening it this way creates the file, or overwrites
        ' one that already exists.
        Dim CR5000Import As New IO.StreamWriter(IO.Path.Combine(crOutputConfig.LibraryDirectory, "CR5000Import.bat"))
        Dim nResult As Single = PartData.Read
        Dim NumParts As Integer = PartData.NumberOfParts
        Dim PartNumber As Integer = 0
        Do While Not nResult = -1 And Not nResult = 99 Or nResult = 10

            Dim cr_Lib As New CR5000Library_Old(crOutputConfig)
            cr_Lib.CR5000Import = CR5000Import
            cr_Lib.Read(PartData)
            cr_Lib.Write(crOutputConfig.LibraryDirectory, ".ftf")
            PartNumber += 1
            UpdateProgress_TS(NumParts, PartNumber)

            nResult = PartData.Read
        Loop
        ' Closing flushes everything the part writers added to the batch file. It happens only
        ' after the last part.
        CR5000Import.Close()
        NumPartsTranslated = PartNumber
        Environment.ExitCode = nResult

        ' Dispose of the part data
        PartData.Dispose()

    End Sub


#End Region


#End Region


#Region "Pantheon"

#Region "To_Translator_Import/Export"

    ''' <summary>
    ''' Builds Pantheon libraries from an XCAM model for the route taken when NewCodeVersion is
    ''' True.
    ''' </summary>
    Private Sub Translate_XCAM_To_Pantheon(ByVal xXCAM As XCAMDLL.XCAM, ByRef pPantheon As List(Of PantheonLibrary), ByVal panOutputConfig As ConfigDLL.PantheonOutputConfig)

        ' Initialize the XCAM Translator
        Dim pant As New PantheonTranslator
        pant.ProgressBar = ProgressBar
        pant.lblStatus = Status
        pant.Translate_XCAM_To_Pantheon(xXCAM, pPantheon, panOutputConfig)

    End Sub

    ''' <summary>
    ''' Writes the Pantheon libraries and stores the translator's count in the field.
    ''' </summary>
    Private Sub Translate_Pantheon_To_File(ByVal Pantheon As List(Of PantheonLibrary))

        ' Initialize the XCAM Translator
        Dim pant As New PantheonTranslator
        pant.ProgressBar = ProgressBar
        pant.lblStatus = Status
        pant.Translate_Pantheon_To_File(Pantheon)
        NumPartsTranslated = pant.NumPartsTranslated

    End Sub

#End Region


#Region "PantheonOLD"
    ''' <summary>
    ''' Writes one part through the older Pantheon writer. The _igf string is passed as the
    ''' extension argument, and padstack_to_file is copied from the config before Write.
    ''' </summary>
    Private Sub Translate_PadsLibraryPart_To_Pantheon(ByVal pPart As PadsLibraryPart, _
    ByVal LibraryName As String, ByVal panOutputConfig As ConfigDLL.PantheonOutputConfig, ByRef FileNumber As Integer, _
    ByRef CurrentPartNumber As Integer, ByRef NumPartsWritten As Integer, ByVal NumParts As Long, ByVal PartCount As Integer)

        Dim PartData As PartData = Nothing

        ' Grab the part data from the part
        pPart.Export(PartData)
        PartData.ProgressBar = ProgressBar
        UpdateProgress_TS(NumParts, PartCount)

        Dim Pant_Lib As New PantheonLibrary_Old(panOutputConfig)

        Pant_Lib.Read(PartData)
        Pant_Lib.padstack_to_file = panOutputConfig.padstack_to_file
        Pant_Lib.Write(panOutputConfig.LibraryDirectory, "_igf")

        ' Dispose of the part data
        PartData.Dispose()

    End Sub

    ''' <summary>
    ''' Older Pantheon route over the lists, with the same counters, progress pattern and reported
    ''' total as the McCad list walker.
    ''' </summary>
    Private Sub Translate_PadsLibrary_To_Pantheon(ByVal Libraries As List(Of PadsLibrary), ByVal Parts As List(Of PadsLibraryPart), ByVal panOutputConfig As ConfigDLL.PantheonOutputConfig, _
        ByRef NumPartsTranslated As Integer)

        ' Initialize the Pointers that will be used to track each library
        Dim FileNumber As Integer = 1
        Dim CurrentPartNumber As Integer = 1
        Dim NumPartsWritten As Integer = 0

        ' Check to see if the output directory exists
        If IO.Directory.Exists(panOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(panOutputConfig.LibraryDirectory)

        ' Initialize the progress bar
        Dim NumParts As Integer = TotalParts(Libraries, Parts)
        Dim PartCount As Long = 0
        Dim PartNumber As Integer = 0

        ' Read the Pads Part Header Library into the PadsLibrary class
        If Libraries IsNot Nothing Then

            For Each pLibrary As PadsLibrary In Libraries

                PartNumber = 0
                UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.WritingOutput))
                UpdateProgress_TS(NumParts, PartNumber)

                If pLibrary.Parts IsNot Nothing Then
                    For Each pPart As PadsLibraryPart In pLibrary.Parts
                        Translate_PadsLibraryPart_To_Pantheon(pPart, pLibrary.Name, panOutputConfig, FileNumber, CurrentPartNumber, NumPartsWritten, NumParts, PartNumber)
                        PartCount += 1
                        PartNumber += 1
                    Next
                End If

            Next

        End If

        ' Read the Pads Part Header Library into the PadsLibrary class
        If Parts IsNot Nothing Then

            For Each pPart As PadsLibraryPart In Parts

                Translate_PadsLibraryPart_To_Pantheon(pPart, pPart.Name, panOutputConfig, FileNumber, CurrentPartNumber, NumPartsWritten, NumParts, PartNumber)
                PartCount += 1
                PartNumber += 1

            Next

        End If

        NumPartsTranslated = NumParts

    End Sub

    ''' <summary>
    ''' Single-library Pantheon form used from the OrCAD route. It does nothing when pLibrary is
    ''' Nothing.
    ''' </summary>
    Private Sub Translate_PadsLibrary_To_Pantheon(ByVal pLibrary As PadsLibrary, ByVal panOutputConfig As ConfigDLL.PantheonOutputConfig, _
        ByRef NumPartsTranslated As Integer)

        ' Initialize the Pointers that will be used to track each library
        Dim FileNumber As Integer = 1
        Dim CurrentPartNumber As Integer = 1
        Dim NumPartsWritten As Integer = 0

        ' Read the Pads Part Header Library into the PadsLibrary class
        If pLibrary IsNot Nothing Then

            ' Check to see if the output directory exists
            If IO.Directory.Exists(panOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(panOutputConfig.LibraryDirectory)

            Dim NumParts As Integer = pLibrary.Num_Parts
            Dim PartNumber As Integer = 0
            PartNumber = 0
            UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.WritingOutput))
            UpdateProgress_TS(NumParts, PartNumber)
            If pLibrary.Parts IsNot Nothing Then

                For Each pPart As PadsLibraryPart In pLibrary.Parts
                    Translate_PadsLibraryPart_To_Pantheon(pPart, pLibrary.Name, panOutputConfig, FileNumber, CurrentPartNumber, NumPartsWritten, NumParts, PartNumber)
                    PartNumber += 1
                Next

            End If

            NumPartsTranslated = NumParts

        End If

    End Sub

    ''' <summary>
    ''' Streams parts from the Pads input files to the older Pantheon writer, with one writer object
    ''' per part. It counts every part read and sets the exit code from the last Read.
    ''' </summary>
    Private Sub Translate_Pads_To_Pantheon(ByVal LibraryName As String, ByVal pInputConfig As ConfigDLL.PadsInputConfig, ByVal panOutputConfig As ConfigDLL.PantheonOutputConfig)

        Dim FileNumber As Integer = 1
        Dim CurrentPartNumber As Integer = 1

        ' Create strings to point to the Pads Input Files
        Dim pFile As String = IO.Path.Combine(pInputConfig.LibraryDirectory, LibraryName & ".p")
        Dim dFile As String = IO.Path.Combine(pInputConfig.LibraryDirectory, LibraryName & ".d")


        Dim PartData As New PartData(dFile, pFile, panOutputConfig.LibraryDirectory)


        Dim CadstarMaxFileSize As Long = 300000
        ' Check to see if the output directory exists
        If IO.Directory.Exists(panOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(panOutputConfig.LibraryDirectory)
        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.WritingOutput))
        UpdateProgress_TS(100, 0)

        Dim nResult As Single = PartData.Read
        Dim NumParts As Integer = PartData.NumberOfParts
        Dim PartNumber As Integer = 0
        Do While Not nResult = -1 And Not nResult = 99 Or nResult = 10

            Dim Pant_Lib As New PantheonLibrary_Old(panOutputConfig)

            Pant_Lib.Read(PartData)
            Pant_Lib.Write(panOutputConfig.LibraryDirectory, "_igf")

            PartNumber += 1
            UpdateProgress_TS(NumParts, PartNumber)

            nResult = PartData.Read

        Loop

        NumPartsTranslated = PartNumber
        Environment.ExitCode = nResult

        ' Dispose of the part data
        PartData.Dispose()

    End Sub

#End Region


#End Region

#Region "Ultiboard"

    ''' <summary>
    ''' Writes one part through the older Ultiboard writer with the .xml extension, making a new
    ''' writer object per part.
    ''' </summary>
    Private Sub Translate_PadsLibraryPart_To_Ultiboard(ByVal pPart As PadsLibraryPart, ByVal LibraryName As String, ByVal uOutputConfig As ConfigDLL.UltiboardOutputConfig, ByRef FileNumber As Integer, ByRef CurrentPartNumber As Integer, ByRef NumPartsWritten As Integer, ByVal NumParts As Long, ByVal PartCount As Integer)

        Dim PartData As PartData = Nothing

        ' Grab the part data from the part
        pPart.Export(PartData)
        PartData.ProgressBar = ProgressBar

        UpdateProgress_TS(NumParts, PartCount)

        Dim Ulti_Lib As New UltiboardLibrary_Old(uOutputConfig)

        Ulti_Lib.Read(PartData)
        Ulti_Lib.Write(uOutputConfig.LibraryDirectory, ".xml")

        ' Dispose of the part data
        PartData.Dispose()

    End Sub

    ''' <summary>
    ''' Older Ultiboard route over the lists, with the same counters, progress pattern and reported
    ''' total as the McCad list walker.
    ''' </summary>
    Private Sub Translate_PadsLibrary_To_Ultiboard(ByVal Libraries As List(Of PadsLibrary), ByVal Parts As List(Of PadsLibraryPart), ByVal uOutputConfig As ConfigDLL.UltiboardOutputConfig, _
        ByRef NumPartsTranslated As Integer)

        ' Initialize the Pointers that will be used to track each library
        Dim FileNumber As Integer = 1
        Dim CurrentPartNumber As Integer = 1
        Dim NumPartsWritten As Integer = 0

        ' Check to see if the output directory exists
        If IO.Directory.Exists(uOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(uOutputConfig.LibraryDirectory)

        ' Initialize the progress bar
        Dim NumParts As Integer = TotalParts(Libraries, Parts)
        Dim PartCount As Long = 0
        Dim PartNumber As Integer = 0

        ' Read the Pads Part Header Library into the PadsLibrary class
        If Libraries IsNot Nothing Then

            For Each pLibrary As PadsLibrary In Libraries

                PartNumber = 0
                UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.WritingOutput))
                UpdateProgress_TS(NumParts, PartNumber)

                If pLibrary.Parts IsNot Nothing Then
                    Dim PartNum As Integer = 0
                    For Each pPart As PadsLibraryPart In pLibrary.Parts
                        Translate_PadsLibraryPart_To_Ultiboard(pPart, pLibrary.Name, uOutputConfig, FileNumber, CurrentPartNumber, NumPartsWritten, NumParts, PartNumber)
                        PartCount += 1
                        PartNumber += 1
                        PartNum += 1
                    Next
                End If

            Next

        End If

        ' Read the Pads Part Header Library into the PadsLibrary class
        If Parts IsNot Nothing Then

            For Each pPart As PadsLibraryPart In Parts

                Translate_PadsLibraryPart_To_Ultiboard(pPart, pPart.Name, uOutputConfig, FileNumber, CurrentPartNumber, NumPartsWritten, NumParts, PartNumber)
                PartCount += 1
                PartNumber += 1

            Next

        End If

        NumPartsTranslated = NumParts

    End Sub

    ''' <summary>
    ''' Single-library Ultiboard form used from the OrCAD route. It does nothing when pLibrary is
    ''' Nothing.
    ''' </summary>
    Private Sub Translate_PadsLibrary_To_Ultiboard(ByVal pLibrary As PadsLibrary, ByVal ultiOutputConfig As ConfigDLL.UltiboardOutputConfig, _
        ByRef NumPartsTranslated As Integer)

        ' Initialize the Pointers that will be used to track each library
        Dim FileNumber As Integer = 1
        Dim CurrentPartNumber As Integer = 1
        Dim NumPartsWritten As Integer = 0

        ' Read the Pads Part Header Library into the PadsLibrary class
        If pLibrary IsNot Nothing Then
            ' Check to see if the output directory exists
            If IO.Directory.Exists(ultiOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(ultiOutputConfig.LibraryDirectory)
            Dim NumParts As Integer = pLibrary.Num_Parts
            Dim PartNumber As Integer = 0
            PartNumber = 0
            UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.WritingOutput))
            UpdateProgress_TS(NumParts, PartNumber)
            If pLibrary.Parts IsNot Nothing Then

                For Each pPart As PadsLibraryPart In pLibrary.Parts
                    Translate_PadsLibraryPart_To_Ultiboard(pPart, pLibrary.Name, ultiOutputConfig, FileNumber, CurrentPartNumber, NumPartsWritten, NumParts, PartNumber)
                    PartNumber += 1
                Next

            End If
            NumPartsTranslated = NumParts
        End If

    End Sub

    ''' <summary>
    ''' Streams parts from the Pads input files to the older Ultiboard writer. It counts every part
    ''' read and sets the exit code from the last Read.
    ''' </summary>
    Private Sub Translate_Pads_To_Ultiboard(ByVal LibraryName As String, ByVal pInputConfig As ConfigDLL.PadsInputConfig, ByVal uOutputConfig As ConfigDLL.UltiboardOutputConfig)

        Dim FileNumber As Integer = 1
        Dim CurrentPartNumber As Integer = 1

        ' Create strings to point to the Pads Input Files
        Dim pFile As String = IO.Path.Combine(pInputConfig.LibraryDirectory, LibraryName & ".p")
        Dim dFile As String = IO.Path.Combine(pInputConfig.LibraryDirectory, LibraryName & ".d")


        Dim PartData As New PartData(dFile, pFile, uOutputConfig.LibraryDirectory)

        Dim CadstarMaxFileSize As Long = 300000
        ' Check to see if the output directory exists
        If IO.Directory.Exists(uOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(uOutputConfig.LibraryDirectory)
        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.WritingOutput))
        UpdateProgress_TS(100, 0)

        Dim nResult As Single = PartData.Read
        Dim NumParts As Integer = PartData.NumberOfParts
        Dim PartNumber As Integer = 0
        Do While Not nResult = -1 And Not nResult = 99 Or nResult = 10

            Dim UltiboardLibrary As New UltiboardLibrary_Old(uOutputConfig)

            UltiboardLibrary.Read(PartData)
            UltiboardLibrary.Write(uOutputConfig.LibraryDirectory, ".xml")

            PartNumber += 1
            UpdateProgress_TS(NumParts, PartNumber)

            nResult = PartData.Read
        Loop

        NumPartsTranslated = PartNumber
        Environment.ExitCode = nResult

        ' Dispose of the part data
        PartData.Dispose()

    End Sub

    ''' <summary>
    ''' Builds Ultiboard libraries from an XCAM model for the route taken when NewCodeVersion is
    ''' True.
    ''' </summary>
    Private Sub Translate_XCAM_To_Ultiboard(ByVal xXCAM As XCAMDLL.XCAM, ByRef Ultiboard As List(Of UltiboardLibrary), ByVal uOutputConfig As ConfigDLL.UltiboardOutputConfig)

        ' Initialize the XCAM Translator
        Dim xUltiboard As New UltiboardTranslator
        xUltiboard.ProgressBar = ProgressBar
        xUltiboard.lblStatus = Status
        xUltiboard.Translate_XCAM_To_Ultiboard(xXCAM, Ultiboard, uOutputConfig)

    End Sub

    ''' <summary>
    ''' Writes the Ultiboard libraries and stores the translator's count in the field.
    ''' </summary>
    Private Sub Translate_Ultiboard_To_File(ByVal Ultiboard As List(Of UltiboardLibrary))

        ' Initialize the XCAM Translator
        Dim uvt As New UltiboardTranslator
        uvt.ProgressBar = ProgressBar
        uvt.lblStatus = Status
        uvt.Translate_Ultiboard_To_File(Ultiboard)
        NumPartsTranslated = uvt.NumPartsTranslated

    End Sub

#End Region

#Region "Allegro"

    ''' <summary>
    ''' Gives the older Allegro writer pairs of layer names. The pads fields get the source names
    ''' from the PCBVariables globals that SetPadsLayers fills, and the output fields get the
    ''' configured target names. A target left as Nothing is not assigned, so the writer keeps its
    ''' own value for it.
    ''' </summary>
    Private Sub SetAllegroConfigParameters(ByRef Allegro As AllegroLibrary_Old, ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig)


        Allegro.padsSilkscreenLayer = PCBVariables.usrPadsLayerSilk
        If aOutputConfig.usrLayerNameSilk IsNot Nothing Then Allegro.outputSilkscreenLayer = aOutputConfig.usrLayerNameSilk

        Allegro.padsCourtyardLayer = PCBVariables.usrPadsLayerCY
        If aOutputConfig.usrLayerNameCY IsNot Nothing Then Allegro.outputCourtyardLayer = aOutputConfig.usrLayerNameCY

        Allegro.padsAssemblyLayer = PCBVariables.usrPadsLayerAssy
        If aOutputConfig.usrLayerNameAssy IsNot Nothing Then Allegro.outputAssemblyLayer = aOutputConfig.usrLayerNameAssy

        Allegro.pads3DOutlineLayer = PCBVariables.usrPadsLayer3D
        If aOutputConfig.usrLayerName3D IsNot Nothing Then Allegro.output3DOutlineLayer = aOutputConfig.usrLayerName3D

        Allegro.padsSoldermaskTopLayer = PCBVariables.usrPadsLayerSmask
        If aOutputConfig.usrLayerNameSmask IsNot Nothing Then Allegro.outputSoldermaskTopLayer = aOutputConfig.usrLayerNameSmask

        Allegro.padsSoldermaskBottomLayer = PCBVariables.usrPadsLayerSmaskb
        If aOutputConfig.usrLayerNameSmaskb IsNot Nothing Then Allegro.outputSoldermaskBottomLayer = aOutputConfig.usrLayerNameSmaskb

        Allegro.padsPastemaskLayer = PCBVariables.usrPadsLayerPmask
        If aOutputConfig.usrLayerNamePmask IsNot Nothing Then Allegro.outputPastemaskLayer = aOutputConfig.usrLayerNamePmask

    End Sub

    ''' <summary>
    ''' Converts a whole Pads library into one Allegro document. Decals are read first and then
    ''' parts, both into the same doc, and Write then emits it with the LibraryGenerate and
    ''' UpperCase options. The reported count is the library's Num_Parts.
    ''' </summary>
    Private Sub Translate_PadsLibrary_To_Allegro(ByVal pLibrary As PadsLibrary, ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig, _
        ByRef NumPartsTranslated As Integer)

        Dim allegroDoc As New doc

        Dim Allegro As New AllegroLibrary_Old(aOutputConfig)

        If IO.Directory.Exists(aOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(aOutputConfig.LibraryDirectory)

        Allegro.ProgressBar = ProgressBar
        UpdateProgress_TS(100, 0)
        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.StructuringInput))
        ' The layer names go onto the writer before any Read call.
        Call SetAllegroConfigParameters(Allegro, aOutputConfig)

        Allegro.ReadDecal(allegroDoc, pLibrary)

        Allegro.ReadPart(allegroDoc, pLibrary)

        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.WritingOutput))
        UpdateProgress_TS(100, 0)
        Allegro.Write(allegroDoc, aOutputConfig.LibraryGenerate, aOutputConfig.UpperCase)

        NumPartsTranslated = pLibrary.Num_Parts

    End Sub

    ''' <summary>
    ''' Allegro output for a single loose part. DecalInit prepares the writer, then the decal and
    ''' the part type are read into slot 0 of a fresh doc, and the doc is written.
    ''' </summary>
    Private Sub Translate_PadsLibraryPart_To_Allegro(ByVal pPart As PadsLibraryPart, ByVal LibraryName As String, ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig)

        Dim allegroDoc As New doc

        Dim Allegro As New AllegroLibrary_Old(aOutputConfig)
        Allegro.ProgressBar = ProgressBar
        UpdateProgress_TS(100, 0)
        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.StructuringInput))
        Call SetAllegroConfigParameters(Allegro, aOutputConfig)

        'Alter memory for the current part before setting with apparently random values
        ReDim Preserve allegroDoc.geometry(0)
        ' ReDim Preserve with bound 0 leaves geometry with exactly one element, index 0, which is
        ' the slot that the indexed ReadDecal fills. deviceTypes is sized the same way for
        ' ReadPart.
        Allegro.DecalInit()
        Allegro.ReadDecal(allegroDoc, 0, pPart.PartDecal)

        'Alter memory for the current part before setting with apparently random values
        ReDim Preserve allegroDoc.deviceTypes(0)
        Allegro.ReadPart(allegroDoc, 0, pPart.PartType)

        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.WritingOutput))
        UpdateProgress_TS(100, 0)
        Allegro.Write(allegroDoc, aOutputConfig.LibraryGenerate, aOutputConfig.UpperCase)


    End Sub

#Region "Allegro Library"

    ''' <summary>
    ''' Older Allegro route over the lists: each library goes through the whole-library writer, and
    ''' each loose part through the single-part writer. The per-library calls overwrite
    ''' NumPartsTranslated, and the final assignment replaces it with the TotalParts total.
    ''' </summary>
    Private Sub Translate_PadsLibrary_To_Allegro(ByVal Libraries As List(Of PadsLibrary), ByVal Parts As List(Of PadsLibraryPart), ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig, _
        ByRef NumPartsTranslated As Integer)

        ' Initialize the Pointers that will be used to track each library
        Dim FileNumber As Integer = 1
        Dim CurrentPartNumber As Integer = 1
        Dim NumPartsWritten As Integer = 0

        ' Check to see if the output directory exists
        If IO.Directory.Exists(aOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(aOutputConfig.LibraryDirectory)

        ' Initialize the progress bar
        Dim NumParts As Integer = TotalParts(Libraries, Parts)
        Dim PartCount As Long = 0
        Dim PartNumber As Long = 0

        ' Read the Pads Part Header Library into the PadsLibrary class
        If Libraries IsNot Nothing Then

            For Each pLibrary As PadsLibrary In Libraries
                Translate_PadsLibrary_To_Allegro(pLibrary, aOutputConfig, NumPartsTranslated)
            Next

        End If

        ' Read the Pads Part Header Library into the PadsLibrary class
        If Parts IsNot Nothing Then

            For Each pPart As PadsLibraryPart In Parts

                Translate_PadsLibraryPart_To_Allegro(pPart, pPart.Name, aOutputConfig)
                PartCount += 1
                PartNumber += 1

            Next

        End If

        NumPartsTranslated = NumParts


    End Sub
#End Region

#Region "Allegro_XCAM"

    ''' <summary>
    ''' Builds Allegro libraries from an XCAM model. The NewCodeVersion route and the Pads-input
    ''' route both use it.
    ''' </summary>
    Private Sub Translate_XCAM_To_Allegro(ByVal xXCAM As XCAMDLL.XCAM, ByRef aAllegros As List(Of AllegroLibrary), ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig)

        Dim aAllegro As New AllegroTranslator
        aAllegro.ProgressBar = ProgressBar
        aAllegro.lblStatus = Status
        aAllegro.Translate_XCAM_To_Allegro(xXCAM, aAllegros, aOutputConfig)


    End Sub

    ''' <summary>
    ''' Writes the Allegro libraries and stores the translator's count in the field.
    ''' </summary>
    Private Sub Translate_Allegro_To_File(ByVal aAllegros As List(Of AllegroLibrary))

        Dim aAllegro As New AllegroTranslator
        aAllegro.ProgressBar = ProgressBar
        aAllegro.lblStatus = Status
        aAllegro.Translate_Allegro_To_File(aAllegros)
        NumPartsTranslated = aAllegro.NumPartsTranslated

    End Sub

#End Region

#End Region

#Region "Boardstation"

    ''' <summary>
    ''' Board Station version of the layer-name pairing: the source names come from the PCBVariables
    ''' globals, and a target is set only when the config supplies one.
    ''' </summary>
    Private Sub SetBoardstationConfigParameters(ByRef Boardstation As BoardStationLibrary, ByVal bOutputConfig As ConfigDLL.BoardStationOutputConfig)


        Boardstation.padsSilkscreenLayer = PCBVariables.usrPadsLayerSilk
        If bOutputConfig.usrLayerNameSilk IsNot Nothing Then Boardstation.outputSilkscreenLayer = bOutputConfig.usrLayerNameSilk

        Boardstation.padsCourtyardLayer = PCBVariables.usrPadsLayerCY
        If bOutputConfig.usrLayerNameCY IsNot Nothing Then Boardstation.outputCourtyardLayer = bOutputConfig.usrLayerNameCY

        Boardstation.padsAssemblyLayer = PCBVariables.usrPadsLayerAssy
        If bOutputConfig.usrLayerNameAssy IsNot Nothing Then Boardstation.outputAssemblyLayer = bOutputConfig.usrLayerNameAssy

        Boardstation.pads3DOutlineLayer = PCBVariables.usrPadsLayer3D
        If bOutputConfig.usrLayerName3D IsNot Nothing Then Boardstation.output3DOutlineLayer = bOutputConfig.usrLayerName3D

        Boardstation.padsSoldermaskTopLayer = PCBVariables.usrPadsLayerSmask
        If bOutputConfig.usrLayerNameSmask IsNot Nothing Then Boardstation.outputSoldermaskTopLayer = bOutputConfig.usrLayerNameSmask

        Boardstation.padsSoldermaskBottomLayer = PCBVariables.usrPadsLayerSmaskb
        If bOutputConfig.usrLayerNameSmaskb IsNot Nothing Then Boardstation.outputSoldermaskBottomLayer = bOutputConfig.usrLayerNameSmaskb

        Boardstation.padsPastemaskLayer = PCBVariables.usrPadsLayerPmask
        If bOutputConfig.usrLayerNamePmask IsNot Nothing Then Boardstation.outputPastemaskLayer = bOutputConfig.usrLayerNamePmask

    End Sub
    ''' <summary>
    ''' Whole-library Board Station conversion, with decals and then parts read into one doc. It
    ''' stores the number of geometry entries read directly in the NumPartsTranslated field, and it
    ''' does not create the output directory itself.
    ''' </summary>
    Private Sub Translate_PadsLibrary_To_Boardstation(ByVal pLibrary As PadsLibrary, ByVal bOutputConfig As ConfigDLL.BoardStationOutputConfig)

        Dim boardDoc As New doc
        Dim BoardStation As New BoardStationLibrary(bOutputConfig)

        BoardStation.ProgressBar = ProgressBar
        UpdateProgress_TS(100, 0)
        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.StructuringInput))
        Call SetBoardstationConfigParameters(BoardStation, bOutputConfig)


        BoardStation.ReadDecal(boardDoc, pLibrary)

        BoardStation.ReadPart(boardDoc, pLibrary)
        NumPartsTranslated = boardDoc.geometry.Length
        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.WritingOutput))
        UpdateProgress_TS(100, 0)
        ' Write takes only the doc; the output location comes from the config the writer was built
        ' with.
        BoardStation.Write(boardDoc)

    End Sub

    ''' <summary>
    ''' Board Station output for a single loose part, using the same slot-0 pattern as the Allegro
    ''' part writer.
    ''' </summary>
    Private Sub Translate_PadsLibraryPart_To_Boardstation(ByVal pPart As PadsLibraryPart, ByVal LibraryName As String, ByVal bOutputConfig As ConfigDLL.BoardStationOutputConfig)

        Dim boardDoc As New doc
        Dim BoardStation As New BoardStationLibrary(bOutputConfig)

        BoardStation.ProgressBar = ProgressBar
        UpdateProgress_TS(100, 0)
        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.StructuringInput))
        Call SetBoardstationConfigParameters(BoardStation, bOutputConfig)

        'Alter memory for the current part before setting with apparently random values
        ReDim Preserve boardDoc.geometry(0)
        BoardStation.DecalInit()
        ' The indexed ReadDecal fills element 0 of the one-element geometry array sized just
        ' above.
        BoardStation.ReadDecal(boardDoc, 0, pPart.PartDecal)

        'Alter memory for the current part before setting with apparently random values
        ReDim Preserve boardDoc.deviceTypes(0)
        BoardStation.ReadPart(boardDoc, 0, pPart.PartType)

        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.WritingOutput))
        UpdateProgress_TS(100, 0)
        BoardStation.Write(boardDoc)

    End Sub

#Region "Boardstation Library"

    ''' <summary>
    ''' Older Board Station route over the lists. It creates the output directory first, then
    ''' converts whole libraries and single loose parts, and finally reports the TotalParts total.
    ''' </summary>
    Private Sub Translate_PadsLibrary_To_Boardstation(ByVal Libraries As List(Of PadsLibrary), ByVal Parts As List(Of PadsLibraryPart), ByVal bOutputConfig As ConfigDLL.BoardStationOutputConfig, _
        ByRef NumPartsTranslated As Integer)

        ' Initialize the Pointers that will be used to track each library
        Dim FileNumber As Integer = 1
        Dim CurrentPartNumber As Integer = 1
        Dim NumPartsWritten As Integer = 0

        ' Check to see if the output directory exists
        If IO.Directory.Exists(bOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(bOutputConfig.LibraryDirectory)

        ' Initialize the progress bar
        Dim NumParts As Integer = TotalParts(Libraries, Parts)
        Dim PartCount As Long = 0
        Dim PartNumber As Long = 0

        ' Read the Pads Part Header Library into the PadsLibrary class
        If Libraries IsNot Nothing Then

            For Each pLibrary As PadsLibrary In Libraries
                Translate_PadsLibrary_To_Boardstation(pLibrary, bOutputConfig)
            Next

        End If

        ' Read the Pads Part Header Library into the PadsLibrary class
        If Parts IsNot Nothing Then

            For Each pPart As PadsLibraryPart In Parts

                Translate_PadsLibraryPart_To_Boardstation(pPart, pPart.Name, bOutputConfig)
                PartCount += 1
                PartNumber += 1

            Next

        End If


        NumPartsTranslated = NumParts

    End Sub
    ''' <summary>
    ''' Counted form used from the OrCAD route. The inner call first stores the geometry count in
    ''' the field, and the ByRef count is then set to Num_Parts. Because the OrCAD route passes the
    ''' field itself, Num_Parts is the value that remains.
    ''' </summary>
    Private Sub Translate_PadsLibrary_To_Boardstation(ByVal pLibrary As PadsLibrary, ByVal bOutputConfig As ConfigDLL.BoardStationOutputConfig, _
        ByRef NumPartsTranslated As Integer)

        ' Initialize the Pointers that will be used to track each library
        Dim FileNumber As Integer = 1
        Dim CurrentPartNumber As Integer = 1
        Dim NumPartsWritten As Integer = 0

        ' Read the Pads Part Header Library into the PadsLibrary class
        If pLibrary IsNot Nothing Then

            ' Check to see if the output directory exists
            If IO.Directory.Exists(bOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(bOutputConfig.LibraryDirectory)

            Dim NumParts As Integer = pLibrary.Num_Parts()


            Translate_PadsLibrary_To_Boardstation(pLibrary, bOutputConfig)
            NumPartsTranslated = NumParts

        End If

    End Sub
#End Region

#End Region

#Region "Expedition"
    ''' <summary>
    ''' Expedition version of the layer-name pairing: the source names come from the PCBVariables
    ''' globals, and a target is set only when the config supplies one.
    ''' </summary>
    Private Sub SetExpeditionConfigParameters(ByRef Expedition As ExpeditionLibrary_Old, ByVal eOutputConfig As ConfigDLL.ExpeditionOutputConfig)


        Expedition.padsSilkscreenLayer = PCBVariables.usrPadsLayerSilk
        If eOutputConfig.usrLayerNameSilk IsNot Nothing Then Expedition.outputSilkscreenLayer = eOutputConfig.usrLayerNameSilk

        Expedition.padsCourtyardLayer = PCBVariables.usrPadsLayerCY
        If eOutputConfig.usrLayerNameCY IsNot Nothing Then Expedition.outputCourtyardLayer = eOutputConfig.usrLayerNameCY

        Expedition.padsAssemblyLayer = PCBVariables.usrPadsLayerAssy
        If eOutputConfig.usrLayerNameAssy IsNot Nothing Then Expedition.outputAssemblyLayer = eOutputConfig.usrLayerNameAssy

        Expedition.pads3DOutlineLayer = PCBVariables.usrPadsLayer3D
        If eOutputConfig.usrLayerName3D IsNot Nothing Then Expedition.output3DOutlineLayer = eOutputConfig.usrLayerName3D

        Expedition.padsSoldermaskTopLayer = PCBVariables.usrPadsLayerSmask
        If eOutputConfig.usrLayerNameSmask IsNot Nothing Then Expedition.outputSoldermaskTopLayer = eOutputConfig.usrLayerNameSmask

        Expedition.padsSoldermaskBottomLayer = PCBVariables.usrPadsLayerSmaskb
        If eOutputConfig.usrLayerNameSmaskb IsNot Nothing Then Expedition.outputSoldermaskBottomLayer = eOutputConfig.usrLayerNameSmaskb

        Expedition.padsPastemaskLayer = PCBVariables.usrPadsLayerPmask
        If eOutputConfig.usrLayerNamePmask IsNot Nothing Then Expedition.outputPastemaskLayer = eOutputConfig.usrLayerNamePmask

    End Sub

    ''' <summary>
    ''' Builds Expedition libraries from an XCAM model for the route taken when NewCodeVersion is
    ''' True.
    ''' </summary>
    Private Sub Translate_XCAM_To_Expedition(ByVal xXCAM As XCAMDLL.XCAM, ByRef Expedition As List(Of ExpeditionLibrary), ByVal crOutputConfig As ConfigDLL.ExpeditionOutputConfig)

        ' Initialize the XCAM Translator
        Dim crt As New ExpeditionTranslator
        crt.ProgressBar = ProgressBar
        crt.lblStatus = Status
        crt.Translate_XCAM_To_Expedition(xXCAM, Expedition, crOutputConfig)

    End Sub

    ''' <summary>
    ''' Writes the Expedition libraries and stores the translator's count in the field.
    ''' </summary>
    Private Sub Translate_Expedition_To_File(ByVal Expedition As List(Of ExpeditionLibrary))

        ' Initialize the XCAM Translator
        Dim crt As New ExpeditionTranslator
        crt.ProgressBar = ProgressBar
        crt.lblStatus = Status
        crt.Translate_Expedition_To_File(Expedition)
        NumPartsTranslated = crt.NumPartsTranslated

    End Sub
    ''' <summary>
    ''' Whole-library Expedition conversion, with decals and then parts read into one doc. Write
    ''' receives the library's own name. This method sets no count.
    ''' </summary>
    Private Sub Translate_PadsLibrary_To_Expedition(ByVal pLibrary As PadsLibrary, ByVal eOutputConfig As ConfigDLL.ExpeditionOutputConfig)

        Dim libDoc As New doc
        Dim Expedition As New ExpeditionLibrary_Old(eOutputConfig)


        Expedition.ProgressBar = ProgressBar
        UpdateProgress_TS(100, 0)
        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.StructuringInput))
        Call SetExpeditionConfigParameters(Expedition, eOutputConfig)

        Expedition.ReadDecal(libDoc, pLibrary)

        Expedition.ReadPart(libDoc, pLibrary)

        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.WritingOutput))
        UpdateProgress_TS(100, 0)
        Expedition.Write(libDoc, pLibrary.Name)

    End Sub

    ''' <summary>
    ''' Single-part Expedition conversion. Here DecalInit runs before the arrays are sized, and
    ''' Write receives LibraryName, which the list walker sets to the part's name.
    ''' </summary>
    Private Sub Translate_PadsLibraryPart_To_Expedition(ByVal pPart As PadsLibraryPart, ByVal LibraryName As String, ByVal eOutputConfig As ConfigDLL.ExpeditionOutputConfig)


        Dim expDoc As New doc

        Dim Expedition As New ExpeditionLibrary_Old(eOutputConfig)
        Expedition.ProgressBar = ProgressBar
        UpdateProgress_TS(100, 0)
        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.StructuringInput))
        Call SetExpeditionConfigParameters(Expedition, eOutputConfig)

        Expedition.DecalInit()

        'Alter memory for the current part before setting with apparently random values
        ReDim Preserve expDoc.geometry(0)
        Expedition.ReadDecal(expDoc, 0, pPart.PartDecal)

        'Alter memory for the current part before setting with apparently random values
        ReDim Preserve expDoc.deviceTypes(0)
        Expedition.ReadPart(expDoc, 0, pPart.PartType)

        UpdateStatus_TS(PCBFunctions.ConvertTranslationStatusToString(TranslationStatus.WritingOutput))
        UpdateProgress_TS(100, 0)
        Expedition.Write(expDoc, LibraryName)

    End Sub

    ''' <summary>
    ''' Older Expedition route over the lists. It creates the output directory, converts whole
    ''' libraries and single loose parts, and reports the TotalParts total.
    ''' </summary>
    Private Sub Translate_PadsLibrary_To_Expedition(ByVal Libraries As List(Of PadsLibrary), ByVal Parts As List(Of PadsLibraryPart), ByVal eOutputConfig As ConfigDLL.ExpeditionOutputConfig, _
        ByRef NumPartsTranslated As Integer)

        ' Initialize the Pointers that will be used to track each library
        Dim FileNumber As Integer = 1
        Dim CurrentPartNumber As Integer = 1
        Dim NumPartsWritten As Integer = 0

        ' Check to see if the output directory exists
        If IO.Directory.Exists(eOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(eOutputConfig.LibraryDirectory)

        ' Initialize the progress bar
        Dim NumParts As Integer = TotalParts(Libraries, Parts)
        Dim PartCount As Long = 0
        Dim PartNumber As Long = 0

        ' Read the Pads Part Header Library into the PadsLibrary class
        If Libraries IsNot Nothing Then

            For Each pLibrary As PadsLibrary In Libraries
                Translate_PadsLibrary_To_Expedition(pLibrary, eOutputConfig)
            Next

        End If

        ' Read the Pads Part Header Library into the PadsLibrary class
        If Parts IsNot Nothing Then

            For Each pPart As PadsLibraryPart In Parts

                Translate_PadsLibraryPart_To_Expedition(pPart, pPart.Name, eOutputConfig)
                PartCount += 1
                PartNumber += 1

            Next

        End If

        NumPartsTranslated = NumParts


    End Sub

    ''' <summary>
    ''' Counted form used from the OrCAD route. It reports the library's Num_Parts, because the
    ''' inner writer sets no count of its own.
    ''' </summary>
    Private Sub Translate_PadsLibrary_To_Expedition(ByVal pLibrary As PadsLibrary, ByVal eOutputConfig As ConfigDLL.ExpeditionOutputConfig, _
        ByRef NumPartsTranslated As Integer)

        ' Initialize the Pointers that will be used to track each library
        Dim FileNumber As Integer = 1
        Dim CurrentPartNumber As Integer = 1
        Dim NumPartsWritten As Integer = 0

        ' Read the Pads Part Header Library into the PadsLibrary class
        If pLibrary IsNot Nothing Then

            ' Check to see if the output directory exists
            If IO.Directory.Exists(eOutputConfig.LibraryDirectory) = False Then IO.Directory.CreateDirectory(eOutputConfig.LibraryDirectory)

            Dim NumParts As Integer = pLibrary.Num_Parts()

            Translate_PadsLibrary_To_Expedition(pLibrary, eOutputConfig)
            NumPartsTranslated = NumParts

        End If

    End Sub
#End Region

#Region "Translate"

    ''' <summary>
    ''' Routes an XCAM input file to the chosen output format. Pads, Pulsonix, Altium and Protel go
    ''' through the Pads library or ASCII writers. For most other formats NewCodeVersion picks one
    ''' of two routes: the newer one reads the XML into an XCAM model and hands it to that format's
    ''' translator and writer, and the older one builds Pads libraries and parts in memory with
    ''' Write False and passes them to the per-part writers. P-CAD and Board Station always take the
    ''' older route, and XCAM output simply writes the model back out.
    ''' </summary>
    Private Sub Translate_XCAM_To_PCB(ByVal InputConfig As ConfigDLL.InputFormatConfig, _
        ByVal OutputConfig As ConfigDLL.OutputFormatConfig, ByVal ConfigLibrary As ConfigDLL.ConfigLibrary)

        ' The XCAM input config is cast once and shared by every case below.
        Dim xInputConfig As ConfigDLL.XCAMInputConfig = InputConfig
        Dim xXCAM As XCAMDLL.XCAM = Nothing
        Dim pLibraries As List(Of PadsLibrary) = Nothing
        Dim pParts As List(Of PadsLibraryPart) = Nothing

        Select Case OutputConfig.Format
            Case PCBFormat.Pads
                Dim pOutputConfig As ConfigDLL.PadsOutputConfig = OutputConfig
                If pOutputConfig.ExportAscii = False Then
                    ' The NumPartsTranslated field itself is passed ByRef, so the count lands in
                    ' the field that the closing message reads.
                    Translate_XCAM_To_PadsLibrary(ConfigLibrary.Name, xInputConfig, pOutputConfig, pLibraries, pParts, True, NumPartsTranslated)
                Else
                    Translate_XCAM_To_PadsAscii(ConfigLibrary.Name, xInputConfig, pOutputConfig, NumPartsTranslated)
                End If
            Case PCBFormat.Pulsonix
                Dim polOutputConfig As ConfigDLL.PulsonixOutputConfig = OutputConfig
                Translate_XCAM_To_PadsLibrary(ConfigLibrary.Name, xInputConfig, polOutputConfig, pLibraries, pParts, True, NumPartsTranslated)
            Case PCBFormat.Altium
                Dim aOutputConfig As ConfigDLL.AltiumOutputConfig = OutputConfig
                If aOutputConfig.ExportAscii = False Then
                    Translate_XCAM_To_PadsLibrary(ConfigLibrary.Name, xInputConfig, aOutputConfig, pLibraries, pParts, True, NumPartsTranslated)
                Else
                    Translate_XCAM_To_PadsAscii(ConfigLibrary.Name, xInputConfig, aOutputConfig, NumPartsTranslated)
                End If
            Case PCBFormat.Protel
                Dim pasascii As List(Of PadsAscii) = Nothing
                Dim pOutputConfig As ConfigDLL.ProtelOutputConfig = OutputConfig
                Translate_XCAM_To_PadsAscii(ConfigLibrary.Name, xInputConfig, pOutputConfig, NumPartsTranslated)
            Case PCBFormat.Eagle
                Dim eOutputConfig As ConfigDLL.EagleOutputConfig = OutputConfig
                Dim Eagle As List(Of EagleLibrary) = Nothing
                ' xXCAM starts as Nothing and is filled here before the Eagle translator reads it.
                Translate_File_To_XCAM(ConfigLibrary.Name, xInputConfig, xXCAM)
                Translate_XCAM_To_Eagle(xXCAM, Eagle, eOutputConfig)
                Translate_Eagle_To_File(Eagle)
            Case PCBFormat.McCad
                If OutputConfig.NewCodeVersion = True Then
                    Dim mOutputConfig As ConfigDLL.McCadOutputConfig = OutputConfig
                    Dim McCad As List(Of McCadLibrary) = Nothing
                    Translate_File_To_XCAM(ConfigLibrary.Name, xInputConfig, xXCAM)
                    Translate_XCAM_To_McCad(xXCAM, McCad, mOutputConfig)
                    Translate_McCad_To_File(McCad)
                Else
                    ' The temporary Pads config carries only the directory, the Unknown version
                    ' and Millimeters. Its other settings keep their defaults, and nothing is
                    ' written at this stage.
                    Dim cpOutputConfig As New ConfigDLL.PadsOutputConfig
                    cpOutputConfig.LibraryDirectory = OutputConfig.LibraryDirectory
                    cpOutputConfig.Version = PadsVersion.Unknown
                    cpOutputConfig.OutputUnits = Units.Millimeters
                    ' With Write False no files are written; pLibraries and pParts come back
                    ' filled for the writer on the next line.
                    Translate_XCAM_To_PadsLibrary(ConfigLibrary.Name, xInputConfig, cpOutputConfig, pLibraries, pParts, False, NumPartsTranslated)
                    Dim mOutputConfig As ConfigDLL.McCadOutputConfig = OutputConfig
                    Translate_PadsLibrary_To_McCad(pLibraries, pParts, mOutputConfig, NumPartsTranslated)
                End If
            Case PCBFormat.Cadstar
                Dim cOutputConfig As ConfigDLL.CADSTAROutputConfig = OutputConfig
                If OutputConfig.NewCodeVersion = True Then
                    Dim Cadstar As List(Of CADSTARLibrary) = Nothing
                    Translate_File_To_XCAM(ConfigLibrary.Name, xInputConfig, xXCAM)
                    Translate_XCAM_To_Cadstar(xXCAM, Cadstar, cOutputConfig)
                    Translate_Cadstar_To_File(Cadstar)
                Else
                    Dim cpOutputConfig As New ConfigDLL.PadsOutputConfig
                    cpOutputConfig.LibraryDirectory = OutputConfig.LibraryDirectory
                    cpOutputConfig.Version = PadsVersion.Unknown
                    cpOutputConfig.OutputUnits = Units.Millimeters
                    Translate_XCAM_To_PadsLibrary(ConfigLibrary.Name, xInputConfig, cpOutputConfig, pLibraries, pParts, False, NumPartsTranslated)
                    Translate_PadsLibrary_To_Cadstar(pLibraries, pParts, cOutputConfig, NumPartsTranslated)
                End If
            Case PCBFormat.PCad
                ' P-CAD has no newer route here, so it always builds Pads objects first and then
                ' writes per part.
                Dim cpOutputConfig As New ConfigDLL.PadsOutputConfig
                cpOutputConfig.LibraryDirectory = OutputConfig.LibraryDirectory
                cpOutputConfig.Version = PadsVersion.Unknown
                cpOutputConfig.OutputUnits = Units.Millimeters
                Translate_XCAM_To_PadsLibrary(ConfigLibrary.Name, xInputConfig, cpOutputConfig, pLibraries, pParts, False, NumPartsTranslated)
                Dim pcOutputConfig As ConfigDLL.PCadOutputConfig = OutputConfig
                Translate_PadsLibrary_To_Pcad(pLibraries, pParts, pcOutputConfig, NumPartsTranslated)
            Case PCBFormat.CR5000
                If OutputConfig.NewCodeVersion = True Then
                    Dim crOutputConfig As ConfigDLL.CR5000OutputConfig = OutputConfig
                    Dim CR5000 As List(Of CR5000Library) = Nothing
                    Translate_File_To_XCAM(ConfigLibrary.Name, xInputConfig, xXCAM)
                    Translate_XCAM_To_CR5000(xXCAM, CR5000, crOutputConfig)
                    Translate_CR5000_To_File(CR5000)
                Else
                    Dim cpOutputConfig As New ConfigDLL.PadsOutputConfig
                    cpOutputConfig.LibraryDirectory = OutputConfig.LibraryDirectory
                    cpOutputConfig.Version = PadsVersion.Unknown
                    cpOutputConfig.OutputUnits = Units.Millimeters
                    Translate_XCAM_To_PadsLibrary(ConfigLibrary.Name, xInputConfig, cpOutputConfig, pLibraries, pParts, False, NumPartsTranslated)
                    Dim crOutputConfig As ConfigDLL.CR5000OutputConfig = OutputConfig
                    Translate_PadsLibrary_To_CR5000(pLibraries, pParts, crOutputConfig, NumPartsTranslated)
                End If
            Case PCBFormat.Pantheon
                If OutputConfig.NewCodeVersion = True Then
                    Dim panOutputConfig As ConfigDLL.PantheonOutputConfig = OutputConfig
                    Dim pPantheon As List(Of PantheonLibrary) = Nothing
                    Translate_File_To_XCAM(ConfigLibrary.Name, xInputConfig, xXCAM)
                    Translate_XCAM_To_Pantheon(xXCAM, pPantheon, panOutputConfig)
                    Translate_Pantheon_To_File(pPantheon)
                Else
                    Dim cpOutputConfig As New ConfigDLL.PadsOutputConfig
                    cpOutputConfig.LibraryDirectory = OutputConfig.LibraryDirectory
                    cpOutputConfig.Version = PadsVersion.Unknown
                    cpOutputConfig.OutputUnits = Units.Millimeters
                    Translate_XCAM_To_PadsLibrary(ConfigLibrary.Name, xInputConfig, cpOutputConfig, pLibraries, pParts, False, NumPartsTranslated)
                    Dim panOutputConfig As ConfigDLL.PantheonOutputConfig = OutputConfig
                    Translate_PadsLibrary_To_Pantheon(pLibraries, pParts, panOutputConfig, NumPartsTranslated)
                End If
            Case PCBFormat.Ultiboard
                If OutputConfig.NewCodeVersion = True Then
                    Dim uOutputConfig As ConfigDLL.UltiboardOutputConfig = OutputConfig
                    Dim Ultiboard As List(Of UltiboardLibrary) = Nothing
                    Translate_File_To_XCAM(ConfigLibrary.Name, xInputConfig, xXCAM)
                    Translate_XCAM_To_Ultiboard(xXCAM, Ultiboard, uOutputConfig)
                    Translate_Ultiboard_To_File(Ultiboard)
                Else
                    Dim cpOutputConfig As New ConfigDLL.PadsOutputConfig
                    cpOutputConfig.LibraryDirectory = OutputConfig.LibraryDirectory
                    cpOutputConfig.Version = PadsVersion.Unknown
                    cpOutputConfig.OutputUnits = Units.Millimeters
                    Translate_XCAM_To_PadsLibrary(ConfigLibrary.Name, xInputConfig, cpOutputConfig, pLibraries, pParts, False, NumPartsTranslated)
                    Dim ultiOutputConfig As ConfigDLL.UltiboardOutputConfig = OutputConfig
                    Translate_PadsLibrary_To_Ultiboard(pLibraries, pParts, ultiOutputConfig, NumPartsTranslated)
                End If
            Case PCBFormat.Allegro
                If OutputConfig.NewCodeVersion = True Then
                    Dim aOutputConfig As ConfigDLL.AllegroOutputConfig = OutputConfig
                    Dim aAllegro As List(Of AllegroLibrary) = Nothing
                    Translate_File_To_XCAM(ConfigLibrary.Name, xInputConfig, xXCAM)
                    Translate_XCAM_To_Allegro(xXCAM, aAllegro, aOutputConfig)
                    Translate_Allegro_To_File(aAllegro)
                Else
                    Dim cpOutputConfig As New ConfigDLL.PadsOutputConfig
                    cpOutputConfig.LibraryDirectory = OutputConfig.LibraryDirectory
                    cpOutputConfig.Version = PadsVersion.Unknown
                    ' The Allegro, Expedition and Board Station routes pass OutputUnits on; the
                    ' other older writers take millimetres.
                    cpOutputConfig.OutputUnits = OutputConfig.OutputUnits
                    Translate_XCAM_To_PadsLibrary(ConfigLibrary.Name, xInputConfig, cpOutputConfig, pLibraries, pParts, False, NumPartsTranslated)
                    Dim aOutputConfig As ConfigDLL.AllegroOutputConfig = OutputConfig
                    Translate_PadsLibrary_To_Allegro(pLibraries, pParts, aOutputConfig, NumPartsTranslated)
                End If
            Case PCBFormat.BoardStation
                ' Board Station likewise always takes the older route, and keeps the configured
                ' output units.
                Dim cpOutputConfig As New ConfigDLL.PadsOutputConfig
                cpOutputConfig.LibraryDirectory = OutputConfig.LibraryDirectory
                cpOutputConfig.Version = PadsVersion.Unknown
                cpOutputConfig.OutputUnits = OutputConfig.OutputUnits
                Translate_XCAM_To_PadsLibrary(ConfigLibrary.Name, xInputConfig, cpOutputConfig, pLibraries, pParts, False, NumPartsTranslated)
                Dim bOutputConfig As ConfigDLL.BoardStationOutputConfig = OutputConfig
                Translate_PadsLibrary_To_Boardstation(pLibraries, pParts, bOutputConfig, NumPartsTranslated)
            Case PCBFormat.Expedition
                If OutputConfig.NewCodeVersion = True Then
                    Dim eOutputConfig As ConfigDLL.ExpeditionOutputConfig = OutputConfig
                    Dim Expedition As List(Of ExpeditionLibrary) = Nothing
                    Translate_File_To_XCAM(ConfigLibrary.Name, xInputConfig, xXCAM)
                    Translate_XCAM_To_Expedition(xXCAM, Expedition, eOutputConfig)
                    Translate_Expedition_To_File(Expedition)
                Else
                    Dim cpOutputConfig As New ConfigDLL.PadsOutputConfig
                    cpOutputConfig.LibraryDirectory = OutputConfig.LibraryDirectory
                    cpOutputConfig.Version = PadsVersion.Unknown
                    cpOutputConfig.OutputUnits = OutputConfig.OutputUnits
                    Translate_XCAM_To_PadsLibrary(ConfigLibrary.Name, xInputConfig, cpOutputConfig, pLibraries, pParts, False, NumPartsTranslated)
                    Dim eOutputConfig As ConfigDLL.ExpeditionOutputConfig = OutputConfig
                    Translate_PadsLibrary_To_Expedition(pLibraries, pParts, eOutputConfig, NumPartsTranslated)
                End If

            Case PCBFormat.XCAM
                Translate_File_To_XCAM(ConfigLibrary.Name, xInputConfig, xXCAM)
                ' CreateDirectory also creates missing parent folders, and does nothing if the
                ' folder already exists.
                IO.Directory.CreateDirectory(OutputConfig.LibraryDirectory)
                xXCAM.Write(IO.Path.Combine(OutputConfig.LibraryDirectory, ConfigLibrary.Name & ".XML"))
                ' On this route the count is the model's own land-pattern total.
                NumPartsTranslated = xXCAM.NumLandPatterns
            Case PCBFormat.OrCAD
                ' OrCAD output always goes through the model and the OrCAD translator, whatever
                ' NewCodeVersion says.
                Dim CenOutputConfig As ConfigDLL.OrcadOutputConfig = OutputConfig
                Dim COrcad As List(Of OrCADLayoutLibrary) = Nothing
                Translate_File_To_XCAM(ConfigLibrary.Name, xInputConfig, xXCAM)
                Translate_XCAM_To_OrCAD(xXCAM, COrcad, CenOutputConfig)
                Translate_OrCAD_To_File(COrcad, NumPartsTranslated)
        End Select

    End Sub

    ''' <summary>
    ''' Routes a Pads input library to the chosen output. Pads, XCAM, Eagle, OrCAD and Allegro parse
    ''' through PadsTranslator and convert to XCAM. McCad, Cadstar, P-CAD, CR5000, Pantheon and
    ''' Ultiboard stream the input files straight into the older writers. Board Station, Expedition,
    ''' Pulsonix, Altium and Protel first parse with PartData into a PadsLibrary.
    ''' </summary>
    Private Sub Translate_Pads_To_PCB(ByVal MyBuilder As ConfigDLL.PCBMBuilder, _
        ByVal InputConfig As ConfigDLL.InputFormatConfig, _
        ByVal OutputConfig As ConfigDLL.OutputFormatConfig, ByVal ConfigLibrary As ConfigDLL.ConfigLibrary)

        Dim pLibrary As PadsLibrary = Nothing
        Dim xLibrary As XCAMDLL.XCAMLibrary = Nothing
        Dim pLibraries As List(Of PadsLibrary) = Nothing
        Dim pParts As List(Of PadsLibraryPart) = Nothing

        Select Case OutputConfig.Format
            Case PCBFormat.Pads

                ' Create strings to point to the XCAM Input File
                Dim pInputConfig As ConfigDLL.PadsInputConfig = InputConfig
                Dim pOutputConfig As ConfigDLL.PadsOutputConfig = OutputConfig
                ' Pads to Pads is a round trip through XCAM. The parsed library is written as
                ' LibraryName.XML into the input directory, read back by the same code that
                ' handles XCAM input, and deleted at the end. Both XCAM configs point at the input
                ' directory, so the read finds the file that the write produced.
                Dim xInputConfig As New ConfigDLL.XCAMInputConfig
                xInputConfig.LibraryDirectory = pInputConfig.LibraryDirectory
                Dim xOutputConfig As New ConfigDLL.XCAMOutputConfig
                xOutputConfig.LibraryDirectory = pInputConfig.LibraryDirectory
                Translate_File_To_PadsLibrary(ConfigLibrary.Name, pInputConfig, pLibrary)
                Translate_PadsLibrary_To_XCAM(pLibrary, xLibrary)
                ' This is set before the write and is the only XCAM output setting besides the
                ' directory.
                xOutputConfig.LibraryGenerate = True
                Translate_XCAM_To_File(xLibrary, xOutputConfig)
                If pOutputConfig.ExportAscii = False Then
                    Translate_XCAM_To_PadsLibrary(ConfigLibrary.Name, xInputConfig, pOutputConfig, pLibraries, pParts, True, NumPartsTranslated)
                Else
                    Translate_XCAM_To_PadsAscii(ConfigLibrary.Name, xInputConfig, pOutputConfig, NumPartsTranslated)
                End If
                ' The delete uses the name that the XCAM reader looked for, LibraryName.XML.
                ' File.Delete does not throw when the file is absent.
                System.IO.File.Delete(System.IO.Path.Combine(xOutputConfig.LibraryDirectory, ConfigLibrary.Name & ".XML"))
            Case PCBFormat.XCAM
                Dim pInputConfig As ConfigDLL.PadsInputConfig = InputConfig
                Dim xOutputConfig As ConfigDLL.XCAMOutputConfig = OutputConfig
                Translate_File_To_PadsLibrary(ConfigLibrary.Name, pInputConfig, pLibrary)
                Translate_PadsLibrary_To_XCAM(pLibrary, xLibrary)
                Translate_XCAM_To_File(xLibrary, xOutputConfig)
                ' On this route the count comes from the converted library.
                NumPartsTranslated = xLibrary.NumLandPatterns
            Case PCBFormat.Eagle
                Dim pInputConfig As ConfigDLL.PadsInputConfig = InputConfig
                Dim eOutputConfig As ConfigDLL.EagleOutputConfig = OutputConfig
                Dim xOutputConfig As New ConfigDLL.XCAMOutputConfig
                Dim Eagle As List(Of EagleLibrary) = Nothing
                xOutputConfig.LibraryDirectory = eOutputConfig.LibraryDirectory
                Translate_File_To_PadsLibrary(ConfigLibrary.Name, pInputConfig, pLibrary)
                Translate_PadsLibrary_To_XCAM(pLibrary, xLibrary)
                Dim xXCAM As New XCAMDLL.XCAM
                ' The single converted library is wrapped in a new XCAM model because this Eagle
                ' overload takes a whole model.
                xXCAM.Add(xLibrary)
                Translate_XCAM_To_Eagle(xXCAM, Eagle, eOutputConfig)
                Translate_Eagle_To_File(Eagle)
            Case PCBFormat.McCad

                ' Create strings to point to the XCAM Input File
                Dim pInputConfig As ConfigDLL.PadsInputConfig = InputConfig
                Dim mOutputConfig As ConfigDLL.McCadOutputConfig = OutputConfig

                ' This route and the next five read the Pads files directly and store
                ' NumPartsTranslated in the field themselves.
                Translate_Pads_To_McCad(ConfigLibrary.Name, pInputConfig, mOutputConfig)

            Case PCBFormat.Cadstar
                ' Create strings to point to the XCAM Input File
                Dim pInputConfig As ConfigDLL.PadsInputConfig = InputConfig
                Dim cOutputConfig As ConfigDLL.CADSTAROutputConfig = OutputConfig

                Translate_Pads_To_Cadstar(ConfigLibrary.Name, pInputConfig, cOutputConfig)

            Case PCBFormat.PCad
                ' Create strings to point to the XCAM Input File
                Dim pInputConfig As ConfigDLL.PadsInputConfig = InputConfig
                Dim pcOutputConfig As ConfigDLL.PCadOutputConfig = OutputConfig

                Translate_Pads_To_Pcad(ConfigLibrary.Name, pInputConfig, pcOutputConfig)

            Case PCBFormat.CR5000
                ' Create strings to point to the XCAM Input File
                Dim pInputConfig As ConfigDLL.PadsInputConfig = InputConfig
                Dim crOutputConfig As ConfigDLL.CR5000OutputConfig = OutputConfig

                Translate_Pads_To_CR5000(ConfigLibrary.Name, pInputConfig, crOutputConfig)

            Case PCBFormat.Pantheon

                ' Create strings to point to the XCAM Input File
                Dim pInputConfig As ConfigDLL.PadsInputConfig = InputConfig
                Dim panOutputConfig As ConfigDLL.PantheonOutputConfig = OutputConfig

                Translate_Pads_To_Pantheon(ConfigLibrary.Name, pInputConfig, panOutputConfig)

            Case PCBFormat.Ultiboard
                ' Create strings to point to the XCAM Input File
                Dim pInputConfig As ConfigDLL.PadsInputConfig = InputConfig
                Dim uOutputConfig As ConfigDLL.UltiboardOutputConfig = OutputConfig

                Translate_Pads_To_Ultiboard(ConfigLibrary.Name, pInputConfig, uOutputConfig)

            Case PCBFormat.Allegro
                ' Create strings to point to the XCAM Input File
                Dim pInputConfig As ConfigDLL.PadsInputConfig = InputConfig
                Dim aOutputConfig As ConfigDLL.AllegroOutputConfig = OutputConfig
                Dim xOutputConfig As New ConfigDLL.XCAMOutputConfig
                Dim pLib As PadsLibrary = Nothing
                xOutputConfig.LibraryDirectory = aOutputConfig.LibraryDirectory
                Translate_File_To_PadsLibrary(ConfigLibrary.Name, pInputConfig, pLibrary)
                Translate_PadsLibrary_To_XCAM(pLibrary, xLibrary)
                ' This writes through to the OutputFormat object that Translate reuses for every
                ' library and input format, so the earlier value is put back once this library
                ' is done.
                Dim NewCodeChoice As Boolean = aOutputConfig.NewCodeVersion
                aOutputConfig.NewCodeVersion = True
                If aOutputConfig.NewCodeVersion = True Then
                    Dim aAllegro As List(Of AllegroLibrary) = Nothing
                    Dim xXCAM As New XCAMDLL.XCAM
                    ' The library is wrapped in a model for the Allegro translator, which writes
                    ' to the Allegro output directory.
                    xXCAM.Add(xLibrary)
                    Translate_XCAM_To_Allegro(xXCAM, aAllegro, aOutputConfig)
                    Translate_Allegro_To_File(aAllegro)
                Else
                    Dim xInputConfig As New ConfigDLL.XCAMInputConfig
                    xInputConfig.LibraryDirectory = xOutputConfig.LibraryDirectory
                    Dim pOutputConfig As New ConfigDLL.PadsOutputConfig
                    pOutputConfig.LibraryDirectory = OutputConfig.LibraryDirectory
                    pOutputConfig.Version = PadsVersion.Unknown
                    pOutputConfig.OutputUnits = OutputConfig.OutputUnits
                    Translate_XCAM_To_PadsLibrary(ConfigLibrary.Name, xLibrary, pLib, pOutputConfig.Version, False, False, AlphaLocType.PartDecal)
                    pLibraries = New List(Of PadsLibrary)
                    pLibraries.Add(pLib)
                    Translate_PadsLibrary_To_Allegro(pLibraries, pParts, aOutputConfig, NumPartsTranslated)
                End If
                aOutputConfig.NewCodeVersion = NewCodeChoice
            Case PCBFormat.BoardStation
                Dim pInputConfig As ConfigDLL.PadsInputConfig = InputConfig
                Dim bOutputConfig As ConfigDLL.BoardStationOutputConfig = OutputConfig
                ' The Board Station writer stores its own count. The Expedition, Pulsonix, Altium
                ' and Protel calls below leave the field as it was.
                Translate_Pads_To_PadsLibrary(pLibrary, ConfigLibrary.Name, pInputConfig)
                Translate_PadsLibrary_To_Boardstation(pLibrary, bOutputConfig)
            Case PCBFormat.Expedition
                Dim pInputConfig As ConfigDLL.PadsInputConfig = InputConfig
                Dim eOutputConfig As ConfigDLL.ExpeditionOutputConfig = OutputConfig
                Translate_Pads_To_PadsLibrary(pLibrary, ConfigLibrary.Name, pInputConfig)
                Translate_PadsLibrary_To_Expedition(pLibrary, eOutputConfig)
            Case PCBFormat.Pulsonix
                Dim pInputConfig As ConfigDLL.PadsInputConfig = InputConfig
                Dim polOutputConfig As ConfigDLL.PulsonixOutputConfig = OutputConfig
                Translate_Pads_To_PadsLibrary(pLibrary, ConfigLibrary.Name, pInputConfig)
                ' Pulsonix, Altium and Protel output from Pads input is written as Pads library
                ' files under the configured library name.
                Translate_PadsLibrary_To_File(pLibrary, ConfigLibrary, polOutputConfig)
            Case PCBFormat.Altium
                Dim pInputConfig As ConfigDLL.PadsInputConfig = InputConfig
                Dim aOutputConfig As ConfigDLL.AltiumOutputConfig = OutputConfig
                Translate_Pads_To_PadsLibrary(pLibrary, ConfigLibrary.Name, pInputConfig)
                Translate_PadsLibrary_To_File(pLibrary, ConfigLibrary, aOutputConfig)
            Case PCBFormat.Protel
                Dim pInputConfig As ConfigDLL.PadsInputConfig = InputConfig
                Dim proOutputConfig As ConfigDLL.ProtelOutputConfig = OutputConfig
                Translate_Pads_To_PadsLibrary(pLibrary, ConfigLibrary.Name, pInputConfig)
                Translate_PadsLibrary_To_File(pLibrary, ConfigLibrary, proOutputConfig)
            Case PCBFormat.OrCAD
                Dim pInputConfig As ConfigDLL.PadsInputConfig = InputConfig
                Dim cenOutputConfig As ConfigDLL.OrcadOutputConfig = OutputConfig
                Dim cEn As List(Of OrCADLayoutLibrary) = Nothing
                Dim xOutputConfig As New ConfigDLL.XCAMOutputConfig
                xOutputConfig.LibraryDirectory = cenOutputConfig.LibraryDirectory

                ' start the conversion from Pads to Orcad
                Translate_File_To_PadsLibrary(ConfigLibrary.Name, pInputConfig, pLibrary)
                ' As with Eagle, the converted library is wrapped in a model, because the OrCAD
                ' translator takes the whole model.
                Translate_PadsLibrary_To_XCAM(pLibrary, xLibrary)
                Dim Xxcam As New XCAMDLL.XCAM
                Xxcam.Add(xLibrary)

                Translate_XCAM_To_OrCAD(Xxcam, cEn, cenOutputConfig)
                Translate_OrCAD_To_File(cEn, NumPartsTranslated)

        End Select


    End Sub

    ''' <summary>
    ''' Routes an OrCAD input library. Every output except OrCAD itself first converts the library
    ''' to an XCAMLibrary, which also sets NumPartsTranslated. The older writers then get a Pads
    ''' library built in memory with the Unknown version, no ASCII, no extended layers and
    ''' AlphaLocType.PartType, and most of them overwrite the count with their own.
    ''' </summary>
    Private Sub Translate_Orcad_To_PCB(ByVal InputConfig As ConfigDLL.InputFormatConfig, _
            ByVal OutputConfig As ConfigDLL.OutputFormatConfig, ByVal ConfigLibrary As ConfigDLL.ConfigLibrary)


        ' definition reinitialization
        Dim oLibrary As OrCADLayoutLibrary = Nothing
        Dim xLibrary As XCAMDLL.XCAMLibrary = Nothing

        Select Case OutputConfig.Format

            Case PCBFormat.XCAM

                Dim oInputConfig As ConfigDLL.OrcadInputConfig = InputConfig
                Dim xOutputConfig As ConfigDLL.XCAMOutputConfig = OutputConfig
                Dim xXCAM As XCAMDLL.XCAM = Nothing

                Translate_File_To_Orcad(ConfigLibrary.Name, oLibrary, oInputConfig)
                Translate_OrCAD_To_XCAM(oLibrary, xLibrary, NumPartsTranslated)
                Translate_XCAM_To_File(xLibrary, xOutputConfig)

            Case PCBFormat.OrCAD

                Dim oInputConfig As ConfigDLL.OrcadInputConfig = InputConfig
                Dim oOutputConfig As ConfigDLL.OrcadOutputConfig = OutputConfig
                Translate_File_To_Orcad(ConfigLibrary.Name, oLibrary, oInputConfig)
                ' OrCAD to OrCAD skips XCAM: the parsed library gets the output config attached
                ' and is written back as a one-item list.
                oLibrary.OutputConfig = oOutputConfig
                Dim oLib As New List(Of OrCADLayoutLibrary)
                oLib.Add(oLibrary)
                Translate_OrCAD_To_File(oLib, NumPartsTranslated)

            Case PCBFormat.Pads

                Dim oInputConfig As ConfigDLL.OrcadInputConfig = InputConfig
                Dim pLibrary As PadsLibrary = Nothing
                Dim pOutputConfig As ConfigDLL.PadsOutputConfig = OutputConfig
                Translate_File_To_Orcad(ConfigLibrary.Name, oLibrary, InputConfig)
                Translate_OrCAD_To_XCAM(oLibrary, xLibrary, NumPartsTranslated)
                ' The Pads version, ASCII flag and extended layers come from the Pads output
                ' config. The file write that follows sets no count, so the count stays the one
                ' from the XCAM step.
                Translate_XCAM_To_PadsLibrary(ConfigLibrary.Name, xLibrary, pLibrary, pOutputConfig.Version, pOutputConfig.ExportAscii, _
                pOutputConfig.ExtendedLayers, AlphaLocType.PartType)
                Translate_PadsLibrary_To_File(pLibrary, ConfigLibrary, pOutputConfig)

            Case PCBFormat.Eagle

                Dim oInputConfig As ConfigDLL.OrcadInputConfig = InputConfig
                Dim eOutputConfig As ConfigDLL.EagleOutputConfig = OutputConfig
                Dim Eagle As List(Of EagleLibrary) = Nothing
                Translate_File_To_Orcad(ConfigLibrary.Name, oLibrary, InputConfig)
                Translate_OrCAD_To_XCAM(oLibrary, xLibrary, NumPartsTranslated)
                ' Eagle takes the single library directly through its XCAMLibrary overload, with
                ' no wrapping model.
                Translate_XCAM_To_Eagle(xLibrary, Eagle, eOutputConfig)
                Translate_Eagle_To_File(Eagle)

            Case PCBFormat.McCad

                Dim oInputConfig As ConfigDLL.OrcadInputConfig = InputConfig
                Dim mOutputConfig As ConfigDLL.McCadOutputConfig = OutputConfig
                Dim pLibrary As PadsLibrary = Nothing
                Translate_File_To_Orcad(ConfigLibrary.Name, oLibrary, oInputConfig)
                Translate_OrCAD_To_XCAM(oLibrary, xLibrary, NumPartsTranslated)
                Translate_XCAM_To_PadsLibrary(ConfigLibrary.Name, xLibrary, pLibrary, PadsVersion.Unknown, False, False, AlphaLocType.PartType)
                Translate_PadsLibrary_To_McCad(pLibrary, mOutputConfig, NumPartsTranslated)

            Case PCBFormat.Cadstar

                Dim oInputConfig As ConfigDLL.OrcadInputConfig = InputConfig
                Dim cOutputConfig As ConfigDLL.CADSTAROutputConfig = OutputConfig
                Dim pLibrary As PadsLibrary = Nothing
                Translate_File_To_Orcad(ConfigLibrary.Name, oLibrary, oInputConfig)
                Translate_OrCAD_To_XCAM(oLibrary, xLibrary, NumPartsTranslated)
                Translate_XCAM_To_PadsLibrary(ConfigLibrary.Name, xLibrary, pLibrary, PadsVersion.Unknown, False, False, AlphaLocType.PartType)
                Translate_PadsLibrary_To_Cadstar(pLibrary, cOutputConfig, NumPartsTranslated)

            Case PCBFormat.PCad

                Dim oInputConfig As ConfigDLL.OrcadInputConfig = InputConfig
                Dim pcOutputConfig As ConfigDLL.PCadOutputConfig = OutputConfig
                Dim pLibrary As PadsLibrary = Nothing
                Translate_File_To_Orcad(ConfigLibrary.Name, oLibrary, oInputConfig)
                Translate_OrCAD_To_XCAM(oLibrary, xLibrary, NumPartsTranslated)
                Translate_XCAM_To_PadsLibrary(ConfigLibrary.Name, xLibrary, pLibrary, PadsVersion.Unknown, False, False, AlphaLocType.PartType)
                Translate_PadsLibrary_To_Pcad(pLibrary, pcOutputConfig, NumPartsTranslated)

            Case PCBFormat.CR5000

                Dim oInputConfig As ConfigDLL.OrcadInputConfig = InputConfig
                Dim crOutputConfig As ConfigDLL.CR5000OutputConfig = OutputConfig
                Dim pLibrary As PadsLibrary = Nothing
                Translate_File_To_Orcad(ConfigLibrary.Name, oLibrary, oInputConfig)
                Translate_OrCAD_To_XCAM(oLibrary, xLibrary, NumPartsTranslated)
                Translate_XCAM_To_PadsLibrary(ConfigLibrary.Name, xLibrary, pLibrary, PadsVersion.Unknown, False, False, AlphaLocType.PartType)
                Translate_PadsLibrary_To_CR5000(pLibrary, crOutputConfig, NumPartsTranslated)

            Case PCBFormat.Pantheon

                Dim oInputConfig As ConfigDLL.OrcadInputConfig = InputConfig
                Dim panOutputConfig As ConfigDLL.PantheonOutputConfig = OutputConfig
                Dim pLibrary As PadsLibrary = Nothing
                Translate_File_To_Orcad(ConfigLibrary.Name, oLibrary, oInputConfig)
                Translate_OrCAD_To_XCAM(oLibrary, xLibrary, NumPartsTranslated)
                Translate_XCAM_To_PadsLibrary(ConfigLibrary.Name, xLibrary, pLibrary, PadsVersion.Unknown, False, False, AlphaLocType.PartType)
                Translate_PadsLibrary_To_Pantheon(pLibrary, panOutputConfig, NumPartsTranslated)

            Case PCBFormat.Ultiboard

                Dim oInputConfig As ConfigDLL.OrcadInputConfig = InputConfig
                Dim uOutputConfig As ConfigDLL.UltiboardOutputConfig = OutputConfig
                Dim pLibrary As PadsLibrary = Nothing
                Translate_File_To_Orcad(ConfigLibrary.Name, oLibrary, oInputConfig)
                Translate_OrCAD_To_XCAM(oLibrary, xLibrary, NumPartsTranslated)
                Translate_XCAM_To_PadsLibrary(ConfigLibrary.Name, xLibrary, pLibrary, PadsVersion.Unknown, False, False, AlphaLocType.PartType)
                Translate_PadsLibrary_To_Ultiboard(pLibrary, uOutputConfig, NumPartsTranslated)

            Case PCBFormat.Allegro

                Dim oInputConfig As ConfigDLL.OrcadInputConfig = InputConfig
                Dim aOutputConfig As ConfigDLL.AllegroOutputConfig = OutputConfig
                Dim pLibrary As PadsLibrary = Nothing
                Translate_File_To_Orcad(ConfigLibrary.Name, oLibrary, oInputConfig)
                Translate_OrCAD_To_XCAM(oLibrary, xLibrary, NumPartsTranslated)
                Translate_XCAM_To_PadsLibrary(ConfigLibrary.Name, xLibrary, pLibrary, PadsVersion.Unknown, False, False, AlphaLocType.PartType)
                ' This uses the whole-library Allegro writer, which sets the count to the
                ' library's Num_Parts.
                Translate_PadsLibrary_To_Allegro(pLibrary, aOutputConfig, NumPartsTranslated)

            Case PCBFormat.BoardStation

                Dim oInputConfig As ConfigDLL.OrcadInputConfig = InputConfig
                Dim bOutputConfig As ConfigDLL.BoardStationOutputConfig = OutputConfig
                Dim pLibrary As PadsLibrary = Nothing
                Translate_File_To_Orcad(ConfigLibrary.Name, oLibrary, oInputConfig)
                Translate_OrCAD_To_XCAM(oLibrary, xLibrary, NumPartsTranslated)
                Translate_XCAM_To_PadsLibrary(ConfigLibrary.Name, xLibrary, pLibrary, PadsVersion.Unknown, False, False, AlphaLocType.PartType)
                Translate_PadsLibrary_To_Boardstation(pLibrary, bOutputConfig, NumPartsTranslated)

            Case PCBFormat.Expedition

                Dim oInputConfig As ConfigDLL.OrcadInputConfig = InputConfig
                Dim eOutputConfig As ConfigDLL.ExpeditionOutputConfig = OutputConfig
                Dim pLibrary As PadsLibrary = Nothing
                Translate_File_To_Orcad(ConfigLibrary.Name, oLibrary, oInputConfig)
                Translate_OrCAD_To_XCAM(oLibrary, xLibrary, NumPartsTranslated)
                Translate_XCAM_To_PadsLibrary(ConfigLibrary.Name, xLibrary, pLibrary, PadsVersion.Unknown, False, False, AlphaLocType.PartType)
                Translate_PadsLibrary_To_Expedition(pLibrary, eOutputConfig, NumPartsTranslated)

        End Select

    End Sub

    ''' <summary>
    ''' Dispatches one library according to the input format; formats other than XCAM, Pads and
    ''' OrCAD do nothing. MyBuilder is passed on only to the Pads route.
    ''' </summary>
    Private Sub Translate(ByVal MyBuilder As ConfigDLL.PCBMBuilder, ByVal InputConfig As ConfigDLL.InputFormatConfig, _
        ByVal OutputConfig As ConfigDLL.OutputFormatConfig, ByVal ConfigLibrary As ConfigDLL.ConfigLibrary)

        Select Case InputConfig.Format
            Case PCBFormat.XCAM
                Translate_XCAM_To_PCB(InputConfig, OutputConfig, ConfigLibrary)
            Case PCBFormat.Pads
                Translate_Pads_To_PCB(MyBuilder, InputConfig, OutputConfig, ConfigLibrary)
            Case PCBFormat.OrCAD
                Translate_Orcad_To_PCB(InputConfig, OutputConfig, ConfigLibrary)
        End Select

        ' The summary message appears only for the LPWizard builder, and reports whatever the
        ' route last stored in NumPartsTranslated.
        If MyBuilder = ConfigDLL.PCBMBuilder.LPWizard Then
            MsgBox(NumPartsTranslated & My.Resources.PartSInLibrary & ConfigLibrary.Name & My.Resources.SavedToDirectory & vbCrLf & OutputConfig.LibraryDirectory, MsgBoxStyle.Information)
        End If

    End Sub

    ''' <summary>
    ''' Entry point. It runs every input format against every output format and every configured
    ''' library, so 2 inputs, 3 outputs and 4 libraries mean 24 calls to the private Translate. The
    ''' labels are refreshed at each level before the work starts. Any exception other than a thread
    ''' abort is shown in two message boxes and ends the whole run, including the combinations not
    ''' yet processed.
    ''' </summary>
    Public Sub Translate(ByVal Config As ConfigDLL.LPWizard_Config_File)

        Try

            Dim LibDir As String = Nothing
            Dim Libdir2 As String = Nothing

            If Config.InputFormats IsNot Nothing Then

                With Config.InputFormats

                    If .InputFormats IsNot Nothing Then

                        ' The loop variable has the same name as the InputFormat property, so
                        ' inside the loop that name means the config and not the label. The label
                        ' is reached only through the _TS updaters.
                        For Each InputFormat As ConfigDLL.InputFormatConfig In .InputFormats

                            UpdateInputFormat_TS(PCBFunctions.ConvertFormatToString(InputFormat.Format))
                            UpdateInputDirectory_TS(InputFormat.LibraryDirectory)

                            If Config.OutputFormats IsNot Nothing Then

                                With Config.OutputFormats

                                    If .OutputFormats IsNot Nothing Then

                                        ' OutputFormat also hides the label property of the same
                                        ' name inside this loop.
                                        For Each OutputFormat As ConfigDLL.OutputFormatConfig In .OutputFormats

                                            UpdateOutputFormat_TS(PCBFunctions.ConvertFormatToString(OutputFormat.Format).ToUpper)
                                            ' The version labels are set once per output format,
                                            ' before any library is translated.
                                            DisplayOutputVersion(OutputFormat)

                                            ' LibDir saves the unchanged directory before
                                            ' CreateFormatDirectories adds format and version
                                            ' folders to this same config object.
                                            LibDir = OutputFormat.LibraryDirectory
                                            If OutputFormat.DirectoryStructure = True Then Call CreateFormatDirectories(OutputFormat)

                                            If Config.ConfigLibraries IsNot Nothing Then

                                                With Config.ConfigLibraries

                                                    If .Libraries IsNot Nothing Then

                                                        ' Library hides the Library label property in the
                                                        ' same way.
                                                        For Each Library As ConfigDLL.ConfigLibrary In .Libraries

                                                            ' Libdir2 holds the format-level directory, so each
                                                            ' library's folder is added to it rather than to the
                                                            ' previous library's folder.
                                                            Libdir2 = OutputFormat.LibraryDirectory

                                                            If OutputFormat.DirectoryStructure = True Then
                                                                Call CreateLibraryDirectory(OutputFormat, Library.Name)
                                                            End If

                                                            UpdateOutputDirectory_TS(OutputFormat.LibraryDirectory)
                                                            UpdateLibrary_TS(Library.Name)
                                                            ' The config object passed here is the one whose
                                                            ' LibraryDirectory was just adjusted, and the routes
                                                            ' read the output location from it.
                                                            Call Translate(Config.Builder, InputFormat, OutputFormat, Library)

                                                            ' The restore is needed after each library: without
                                                            ' it, the second library's folder would be nested
                                                            ' inside the first one's, as in
                                                            ' Out\Allegro\version\LibA\LibB.
                                                            OutputFormat.LibraryDirectory = Libdir2

                                                        Next

                                                    End If

                                                End With

                                            End If

                                            ' Puts back the directory from before
                                            ' CreateFormatDirectories, so the next input format
                                            ' starts again from the configured base.
                                            OutputFormat.LibraryDirectory = LibDir

                                        Next

                                    End If

                                End With

                            End If

                        Next

                    End If

                End With

            End If

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown, so stopping the worker thread is not reported as a
            ' translation error.
            Throw

        Catch ex As Exception
            ' The first box shows the full exception text, and the second shows the general
            ' failure message.
            MsgBox(ex.ToString)
            MsgBox(My.Resources.ErrorUnableToPerformTranslation)
        End Try


    End Sub

#End Region

    ''' <summary>
    ''' Sets the culture of the thread that constructs this object to en-US, so culture-sensitive
    ''' number formatting and parsing on that thread use a dot as the decimal separator. Other
    ''' threads keep their own culture.
    ''' </summary>
    Public Sub New()

        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
    End Sub

    ''' <summary>
    ''' Releases nothing. The class does not implement IDisposable, so this runs only when a caller
    ''' invokes it by name.
    ''' </summary>
    Public Sub Dispose()

        ' nothing
    End Sub


End Class
