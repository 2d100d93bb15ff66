' Holds a PCB file's miscellaneous-parameters section and converts it between text and objects.
' Read walks the parser's lines and hands each recognised keyword line to a newly built child
' object, which parses its own block. It stops at the next starred section header and leaves that
' line in MyLine for the caller. Write emits the held children again under up to four *MISC*
' headers: general settings, rules, CAM data, and attributes. With Option Compare Text the =
' operator compares strings case-insensitively, but the StartsWith keyword tests stay
' case-sensitive.
Option Compare Text

Imports PrilaRo

Public Class PadsAsciiMiscSection
    Inherits PCBAtom

    'Properties
    Private pams_PolarGrid As PadsPolarGrid
    Public Property PolarGrid() As PadsPolarGrid
        Get
            Return pams_PolarGrid
        End Get
        Set(ByVal Value As PadsPolarGrid)
            pams_PolarGrid = Value
        End Set
    End Property

    Private pams_AssignedPairedLayers As PadsAssignedPairedLayers
    Public Property AssignedPairedLayers() As PadsAssignedPairedLayers
        Get
            Return pams_AssignedPairedLayers
        End Get
        Set(ByVal Value As PadsAssignedPairedLayers)
            pams_AssignedPairedLayers = Value
        End Set
    End Property

    Private pams_ClusterPlace As PadsClusterPlace
    Public Property ClusterPlace() As PadsClusterPlace
        Get
            Return pams_ClusterPlace
        End Get
        Set(ByVal Value As PadsClusterPlace)
            pams_ClusterPlace = Value
        End Set
    End Property

    Private pams_DFTConfiguration As PadsDFTConfiguration
    Public Property DFTConfiguration() As PadsDFTConfiguration
        Get
            Return pams_DFTConfiguration
        End Get
        Set(ByVal Value As PadsDFTConfiguration)
            pams_DFTConfiguration = Value
        End Set
    End Property

    Private pams_LayerUnits As Units
    Public Property LayerUnits() As Units
        Get
            Return pams_LayerUnits
        End Get
        Set(ByVal value As Units)
            pams_LayerUnits = value
        End Set
    End Property

    Private pams_Layers As PadsLayers
    Public Property Layers() As PadsLayers
        Get
            Return pams_Layers
        End Get
        Set(ByVal Value As PadsLayers)
            pams_Layers = Value
        End Set
    End Property

    Private pams_SelectabilityData As PadsSelectabilityData
    Public Property SelectabilityData() As PadsSelectabilityData
        Get
            Return pams_SelectabilityData
        End Get
        Set(ByVal Value As PadsSelectabilityData)
            pams_SelectabilityData = Value
        End Set
    End Property

    Private pams_VisibilityData As PadsVisibilityData
    Public Property VisibilityData() As PadsVisibilityData
        Get
            Return pams_VisibilityData
        End Get
        Set(ByVal Value As PadsVisibilityData)
            pams_VisibilityData = Value
        End Set
    End Property


    ''' <summary>
    ''' Rules and CAM data are each written under a *MISC* header of their own, not with the general
    ''' settings above.
    ''' </summary>
    Private pams_RulesSection As PadsRulesSection
    Public Property RulesSection() As PadsRulesSection
        Get
            Return pams_RulesSection
        End Get
        Set(ByVal Value As PadsRulesSection)
            pams_RulesSection = Value
        End Set
    End Property

    Private pams_CAMSection As PadsCAMSection
    Public Property CAMSection() As PadsCAMSection
        Get
            Return pams_CAMSection
        End Get
        Set(ByVal Value As PadsCAMSection)
            pams_CAMSection = Value
        End Set
    End Property

    Private pams_AttributesDictionary As PadsAttributesDictionary
    Public Property AttributesDictionary() As PadsAttributesDictionary
        Get
            Return pams_AttributesDictionary
        End Get
        Set(ByVal value As PadsAttributesDictionary)
            pams_AttributesDictionary = value
        End Set
    End Property

    ''' <summary>
    ''' Add creates this list on first use, so it is Nothing until the first attribute entry is
    ''' read, and Write uses that Nothing to decide whether to emit the ATTRIBUTE VALUES block.
    ''' </summary>
    Private pams_AttributeValues As List(Of PadsAttributeValues)
    Public Property AttributeValues() As List(Of PadsAttributeValues)
        Get
            Return pams_AttributeValues
        End Get
        Set(ByVal Value As List(Of PadsAttributeValues))
            pams_AttributeValues = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns 0 instead of failing when nothing has been added yet and the list does not exist.
    ''' </summary>
    Public Function Num_AttributeValues() As Integer
        Num_AttributeValues = 0
        If Not AttributeValues Is Nothing Then
            Num_AttributeValues = AttributeValues.Count
        End If
    End Function
    ''' <summary>
    ''' Creates the list on first use and then appends to it. Duplicates are kept in arrival order,
    ''' which is also the order Write emits them.
    ''' </summary>
    Public Sub Add(ByVal AttributeValue As PadsAttributeValues)
        If AttributeValues Is Nothing Then
            AttributeValues = New List(Of PadsAttributeValues)
        End If
        AttributeValues.Add(AttributeValue)
    End Sub

    'Methods
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        ' Read starts by reading a fresh line, so the line the caller passed in is never examined
        ' here. It returns True on every normal exit, and failures surface as rethrown exceptions
        ' rather than False.
        Dim ErrorCode As ErrorCodes
        Dim FoundEnd As Boolean = False
        Dim MyAttributeValues As PadsAttributeValues
        Dim PlanePad As PadsPour = Nothing

        Try
            ' This is the only code ever set, so any failure in this section is reported as a misc
            ' read error.
            ErrorCode = ErrorCodes.MiscReadError
            MyLine = Parser.ReadLine
            ' The loop ends at a section header or at end of stream. Because MyLine is ByRef, the
            ' header that ended the loop goes back to the caller to dispatch.
            While Not FoundEnd And Not Parser.EndOfStream
                Parser.Eat_White_Space(MyLine)
                ' Remark lines, blank lines and unrecognised lines are all discarded by reading
                ' the next line.
                If MyLine.StartsWith("*REMARK*") Then
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("*PCB*") Or MyLine.StartsWith("*REUSE*") Or MyLine.StartsWith("*CLUSTER*") Or _
                    MyLine.StartsWith("*GET*") Or MyLine.StartsWith("*JUMPER*") Or MyLine.StartsWith("*LINES*") Or _
                    MyLine.StartsWith("*MISC*") Or MyLine.StartsWith("*NET*") Or MyLine.StartsWith("*PART*") Or _
                    MyLine.StartsWith("*PARTDECAL*") Or MyLine.StartsWith("*PARTTYPE*") Or MyLine.StartsWith("*TESTPOINT*") Or _
                    MyLine.StartsWith("*ROUTE*") Or MyLine.StartsWith("*TEXT*") Or MyLine.StartsWith("*VIA*") Or _
                    MyLine.StartsWith("*CONNECTION*") Or MyLine.StartsWith("*CONN*") Or MyLine.StartsWith("*END*") Then
                    ' *MISC* is itself a terminator, so a further *MISC* header, such as the extra
                    ' ones Write emits for rules, CAM or attributes, ends this call instead of
                    ' being parsed here. MyLine is not advanced, so the caller sees the header.
                    FoundEnd = True
                    Read = True
                ElseIf MyLine = "" Then
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("POLAR_GRID") Then
                    PolarGrid = New PadsPolarGrid(Format, ReadUnits, StoreUnits, ExtractUnits)
                    PolarGrid.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("ASSIGN_PAIRED") Then
                    AssignedPairedLayers = New PadsAssignedPairedLayers(Format, ReadUnits, StoreUnits, ExtractUnits)
                    AssignedPairedLayers.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("CLU_PLACE") Then
                    ClusterPlace = New PadsClusterPlace(Format, ReadUnits, StoreUnits, ExtractUnits)
                    ClusterPlace.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("DFT_CONFIGURATION") Then
                    DFTConfiguration = New PadsDFTConfiguration(Format, ReadUnits, StoreUnits, ExtractUnits)
                    DFTConfiguration.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("LAYER") Then
                    Layers = New PadsLayers(Format, ReadUnits, StoreUnits, ExtractUnits)
                    Layers.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("SELECTABILITY") Then
                    SelectabilityData = New PadsSelectabilityData(Format, ReadUnits, StoreUnits, ExtractUnits)
                    SelectabilityData.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("VISIBILITY") Then
                    VisibilityData = New PadsVisibilityData(Format, ReadUnits, StoreUnits, ExtractUnits)
                    VisibilityData.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("RULES_SECTION") Then
                    RulesSection = New PadsRulesSection(Format, ReadUnits, StoreUnits, ExtractUnits)
                    RulesSection.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("CAM_SECTION") Then
                    CAMSection = New PadsCAMSection(Format, ReadUnits, StoreUnits, ExtractUnits)
                    CAMSection.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("ATTRIBUTES DICTIONARY") Then
                    AttributesDictionary = New PadsAttributesDictionary(Format, ReadUnits, StoreUnits, ExtractUnits)
                    AttributesDictionary.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("ATTRIBUTE VALUES") Then
                    MyLine = Parser.ReadLine
                    If MyLine.StartsWith("{") Then
                        MyLine = Parser.ReadLine
                        ' This loop reads no line itself, so each entry's Read must leave MyLine
                        ' on the following entry or on the closing brace.
                        While Not MyLine.StartsWith("}")
                            MyAttributeValues = New PadsAttributeValues(Format, ReadUnits, StoreUnits, ExtractUnits)
                            MyAttributeValues.Read(MyLine, Parser)
                            Add(MyAttributeValues)
                        End While
                    End If
                    ' Steps past the closing brace so the outer loop resumes on the line after the
                    ' block.
                    MyLine = Parser.ReadLine

                Else
                    MyLine = Parser.ReadLine
                End If
                ' Lets the Windows Forms message loop run between lines so the UI stays responsive
                ' during long reads.
                Application.DoEvents()
            End While
        Catch TAE As Threading.ThreadAbortException
            ' A thread abort is passed on untouched, so an aborted read is not reported through
            ' the generic handler below.
            Throw TAE
        Catch e As Exception
            ' Other failures are reported with the section's error code and then rethrown with
            ' Throw, which keeps the original stack trace.
            PCBFunctions.ProcessErrorCode(ErrorCode, "PADS Reader/Writer V1.0", "Misc")
            Throw
        End Try
        Read = True
    End Function
    ''' <summary>
    ''' Write emits children in a fixed order no matter what order they were read in. A group with
    ''' nothing to write produces no *MISC* header.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As IO.StreamWriter)
        ' The first group is written when at least one of the seven general settings exists, and
        ' each setting is then written only if present.
        If Not PolarGrid Is Nothing Or Not AssignedPairedLayers Is Nothing Or Not ClusterPlace Is Nothing Or Not DFTConfiguration Is Nothing Or Not Layers Is Nothing Or Not SelectabilityData Is Nothing Or Not VisibilityData Is Nothing Then
            StreamWrite.WriteLine("*MISC*      MISCELLANEOUS PARAMETERS")
            StreamWrite.WriteLine()
            ' These remark lines print the keyword and brace layout template, and Read skips them
            ' as remarks when the file is loaded again.
            StreamWrite.WriteLine("*REMARK*    PARENT_KEYWORD PARENT_VALUE")
            StreamWrite.WriteLine("*REMARK*  [ {")
            StreamWrite.WriteLine("*REMARK*       CHILD_KEYWORD CHILD_VALUE")
            StreamWrite.WriteLine("*REMARK*     [ CHILD_KEYWORD CHILD_VALUE")
            StreamWrite.WriteLine("*REMARK*     [ {")
            StreamWrite.WriteLine("*REMARK*          GRAND_CHILD_KEYWORD GRAND_CHILD_VALUE [...]")
            StreamWrite.WriteLine("*REMARK*       } ]]")
            StreamWrite.WriteLine("*REMARK*    } ]")
            StreamWrite.WriteLine()
            If Not PolarGrid Is Nothing Then PolarGrid.Write(StreamWrite)
            If Not AssignedPairedLayers Is Nothing Then AssignedPairedLayers.Write(StreamWrite)
            If Not ClusterPlace Is Nothing Then ClusterPlace.Write(StreamWrite)
            If Not DFTConfiguration Is Nothing Then DFTConfiguration.Write(StreamWrite)
            If Not Layers Is Nothing Then Layers.Write(StreamWrite)
            If Not SelectabilityData Is Nothing Then SelectabilityData.Write(StreamWrite)
            If Not VisibilityData Is Nothing Then VisibilityData.Write(StreamWrite)
        End If
        ' This blank line is written even when no group at all is emitted.
        StreamWrite.WriteLine()
        If Not RulesSection Is Nothing Then
            StreamWrite.WriteLine("*MISC*      MISCELLANEOUS PARAMETERS")
            StreamWrite.WriteLine()
            StreamWrite.WriteLine("*REMARK*    PARENT_KEYWORD PARENT_VALUE")
            StreamWrite.WriteLine("*REMARK*  [ {")
            StreamWrite.WriteLine("*REMARK*       CHILD_KEYWORD CHILD_VALUE")
            StreamWrite.WriteLine("*REMARK*     [ CHILD_KEYWORD CHILD_VALUE")
            StreamWrite.WriteLine("*REMARK*     [ {")
            StreamWrite.WriteLine("*REMARK*          GRAND_CHILD_KEYWORD GRAND_CHILD_VALUE [...]")
            StreamWrite.WriteLine("*REMARK*       } ]]")
            StreamWrite.WriteLine("*REMARK*    } ]")
            StreamWrite.WriteLine()
            If Not RulesSection Is Nothing Then RulesSection.Write(StreamWrite)
            StreamWrite.WriteLine()
        End If
        If Not CAMSection Is Nothing Then
            StreamWrite.WriteLine("*MISC*      MISCELLANEOUS PARAMETERS")
            StreamWrite.WriteLine()
            StreamWrite.WriteLine("*REMARK*    PARENT_KEYWORD PARENT_VALUE")
            StreamWrite.WriteLine("*REMARK*  [ {")
            StreamWrite.WriteLine("*REMARK*       CHILD_KEYWORD CHILD_VALUE")
            StreamWrite.WriteLine("*REMARK*     [ CHILD_KEYWORD CHILD_VALUE")
            StreamWrite.WriteLine("*REMARK*     [ {")
            StreamWrite.WriteLine("*REMARK*          GRAND_CHILD_KEYWORD GRAND_CHILD_VALUE [...]")
            StreamWrite.WriteLine("*REMARK*       } ]]")
            StreamWrite.WriteLine("*REMARK*    } ]")
            StreamWrite.WriteLine()
            CAMSection.Write(StreamWrite)
            StreamWrite.WriteLine()
        End If
        ' The attributes group has no remark template. It is written when either the dictionary or
        ' the value list exists, and an existing but empty list still yields an empty pair of
        ' braces.
        If Not AttributesDictionary Is Nothing Or Not (AttributeValues Is Nothing) Then
            StreamWrite.WriteLine("*MISC*      MISCELLANEOUS PARAMETERS")
            StreamWrite.WriteLine()
            If Not AttributesDictionary Is Nothing Then AttributesDictionary.Write(StreamWrite)
            If Not AttributeValues Is Nothing Then
                ' Matches the layout Read expects: keyword line, opening brace, one entry per list
                ' item in order, closing brace.
                StreamWrite.WriteLine("ATTRIBUTE VALUES")
                StreamWrite.WriteLine("{")
                For Each Attribute As PadsAttributeValues In AttributeValues
                    Attribute.Write(StreamWrite)
                Next
                StreamWrite.WriteLine("}")
            End If
        End If
    End Sub

    'Overrides
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        ' Read builds every child from this object's Format, ReadUnits, StoreUnits and
        ' ExtractUnits members, so the settings handed to the base here shape everything parsed in
        ' this section.
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
