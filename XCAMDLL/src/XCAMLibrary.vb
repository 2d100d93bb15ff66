' Holds a footprint library of land patterns plus library-level primitives and padstacks, and
' moves it between XML and objects. Read parses the Primitives, Padstacks and LandPatterns
' children and turns pad IDs into object references. Expand then gives every land pattern its own
' copies of what it refers to, and the library-level lists are dropped. GenerateNode does the
' reverse: Collapse merges equal primitives and padstacks from all land patterns back into library
' lists, then the three children are emitted. Lookups and counts return Nothing or zero when a
' collection is absent.
Option Compare Text
Option Explicit On
Imports PrilaRo
Imports System.xml

''' <summary>
''' Format and the three unit settings come from PCBAtom. Every collection created in this class
''' takes the values current at the moment it is created.
''' </summary>
Public Class XCAMLibrary
    Inherits PCBAtom

    ''' <summary>
    ''' Set to "Library" by the constructor. Read accepts only a root node with this name, and
    ''' GenerateNode writes it.
    ''' </summary>
    Protected ElementName As String
    Private _Name As String
    Private _UserLandPatternName As String
    Private _UserDeviceName As String

    ''' <summary>
    ''' These shared lists are filled through Add, the Padstacks property or Collapse. Read leaves
    ''' both Nothing once Expand has run.
    ''' </summary>
    Private _Primitives As XCAMPrimitives
    Private _Padstacks As XCAMPadstacks
    ''' <summary>
    ''' The long-lived content: after Read every primitive and padstack reference is held inside a
    ''' land pattern.
    ''' </summary>
    Private _LandPatterns As XCAMLandPatterns

    '-----------------------------------------------------------------------------------------------------------------
    Public Property Name() As String
        Get
            Name = _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    '-----------------------------------------------------------------------------------------------------------------
    Public Property UserLandPatternName() As String
        Get
            UserLandPatternName = _UserLandPatternName
        End Get
        Set(ByVal value As String)
            _UserLandPatternName = value
        End Set
    End Property

    '-----------------------------------------------------------------------------------------------------------------
    Public Property UserDeviceName() As String
        Get
            UserDeviceName = _UserDeviceName
        End Get
        Set(ByVal value As String)
            _UserDeviceName = value
        End Set
    End Property

    ''' <summary>
    ''' A value set here is what GenerateNode hands to LinkDefaultPadstack. While it and its list
    ''' are not Nothing, FindPadstack searches only this collection.
    ''' </summary>
    Public Property Padstacks() As XCAMPadstacks
        Get
            Padstacks = _Padstacks
        End Get
        Set(ByVal value As XCAMPadstacks)
            _Padstacks = value
        End Set
    End Property

    '-----------------------------------------------------------------------------------------------------------------
    Public Sub Add(ByVal xPrimitive As XCAMPrimitive)

        ' The collection is made on first use with this library's format and units. The
        ' CombinedPrimitives flag is read here and passed to the collection.
        If _Primitives Is Nothing Then
            _Primitives = New XCAMPrimitives(Format, ReadUnits, StoreUnits, ExtractUnits, XCAMFunctions.CombinedPrimitives)
        End If

        ' With the flag on, each CType picks the typed Add overload for the primitive's kind, and
        ' CType throws InvalidCastException if Type names a class the object is not. Kinds outside
        ' the list, and every primitive when the flag is off, go to the base Add.
        If XCAMFunctions.CombinedPrimitives = True Then
            Select Case xPrimitive.Type
                Case XCAMPrimitiveType.Rectangle
                    Call _Primitives.Add(CType(xPrimitive, XCAMRectangle))
                Case XCAMPrimitiveType.Square
                    Call _Primitives.Add(CType(xPrimitive, XCAMSquare))
                Case XCAMPrimitiveType.Circle
                    Call _Primitives.Add(CType(xPrimitive, XCAMCircle))
                Case XCAMPrimitiveType.Line
                    Call _Primitives.Add(CType(xPrimitive, XCAMLine))
                Case XCAMPrimitiveType.Text
                    Call _Primitives.Add(CType(xPrimitive, XCAMText))
                Case XCAMPrimitiveType.Thermal
                    Call _Primitives.Add(CType(xPrimitive, XCAMThermal))
                Case XCAMPrimitiveType.Antipad
                    Call _Primitives.Add(CType(xPrimitive, XCAMAntipad))
                Case XCAMPrimitiveType.Poly
                    Call _Primitives.Add(CType(xPrimitive, XCAMPoly))
                Case Else
                    Call _Primitives.Add(xPrimitive)
            End Select
        Else
            Call _Primitives.Add(xPrimitive)
        End If

    End Sub

    '-----------------------------------------------------------------------------------------------------------------
    Public Sub Add(ByVal xPadstack As XCAMPadstack)
        ' Created lazily like the primitive collection.
        If _Padstacks Is Nothing Then
            _Padstacks = New XCAMPadstacks(Format, ReadUnits, StoreUnits, ExtractUnits)
        End If

        Call _Padstacks.Add(xPadstack, True)
    End Sub
    '-----------------------------------------------------------------------------------------------------------------
    Public Sub Add(ByVal xLandPattern As XCAMLandPattern)
        ' Created lazily with this library's format and units.
        If _LandPatterns Is Nothing Then
            _LandPatterns = New XCAMLandPatterns(Format, ReadUnits, StoreUnits, ExtractUnits)
        End If

        Call _LandPatterns.Add(xLandPattern)
    End Sub
    '-----------------------------------------------------------------------------------------------------------------
    Public Function FindPadstack(ByVal PadstackName As String) As XCAMPadstack
        ' Linear search that returns the first padstack whose Username matches, or Nothing.
        ' FoundPad stops both loops once a result is set.
        Dim FoundPad As Boolean = False
        Dim I1 As Integer
        Dim I2 As Integer
        Dim xPadstack As XCAMPadstack

        FindPadstack = Nothing

        'First search for Pads at the Library Level
        If _Padstacks Is Nothing = False AndAlso _Padstacks.Padstacks Is Nothing = False Then
            I1 = 0
            Do While I1 < _Padstacks.Padstacks.Count And FoundPad = False
                xPadstack = _Padstacks.Padstacks(I1)
                ' Under Option Compare Text this comparison ignores case, so "PAD1" finds "pad1".
                If xPadstack.Username = PadstackName Then
                    FindPadstack = xPadstack
                    FoundPad = True
                End If
                I1 = I1 + 1
            Loop
        ElseIf _LandPatterns Is Nothing = False AndAlso _LandPatterns.LandPatterns Is Nothing = False Then
            ' Land patterns are searched only in this ElseIf case. A name absent from a present
            ' library padstack list therefore returns Nothing without looking further. After Read
            ' the library list is Nothing, so this branch is the one that runs.
            I1 = 0
            Do While I1 < _LandPatterns.LandPatterns.Count And FoundPad = False
                'Search for the Pad by Name
                Dim xLandPattern As XCAMLandPattern = _LandPatterns.FindLandPattern(I1)
                ' Land patterns without padstacks are skipped, and the lowest-indexed land pattern
                ' holding the name supplies the result.
                If xLandPattern.Padstacks Is Nothing = False Then
                    If xLandPattern.Padstacks.Padstacks Is Nothing = False Then
                        I2 = 0
                        Do While I2 < xLandPattern.Padstacks.Padstacks.Count And FoundPad = False
                            xPadstack = xLandPattern.Padstacks.Padstacks(I2)
                            If xPadstack.Username = PadstackName Then
                                FindPadstack = xPadstack
                                FoundPad = True
                            End If
                            I2 = I2 + 1
                        Loop
                    End If
                End If
                I1 = I1 + 1
            Loop
        End If
    End Function
    '-----------------------------------------------------------------------------------------------------------------
    Public Function FindLandPattern(ByVal index As Integer) As XCAMLandPattern
        ' Returns Nothing when the library has no land patterns; otherwise the collection's index
        ' lookup decides the result.
        FindLandPattern = Nothing
        If _LandPatterns Is Nothing = False Then
            FindLandPattern = _LandPatterns.FindLandPattern(index)
        End If
    End Function
    ''' <summary>
    ''' Looks up by name through FindLandPatternByName, and returns Nothing when no collection
    ''' exists.
    ''' </summary>
    Public Function FindLandPattern(ByVal LandPatternName As String) As XCAMLandPattern
        FindLandPattern = Nothing
        If _LandPatterns Is Nothing = False Then
            FindLandPattern = _LandPatterns.FindLandPatternByName(LandPatternName)
        End If
    End Function
    '-----------------------------------------------------------------------------------------------------------------
    Public Function NumLandPatterns() As Long
        ' Zero when no land patterns have been added or read.
        NumLandPatterns = 0
        If _LandPatterns Is Nothing = False Then
            NumLandPatterns = NumLandPatterns + _LandPatterns.NumLandPatterns
        End If
    End Function
    '-----------------------------------------------------------------------------------------------------------------
    Public Function NumPadstacks() As Long
        ' Zero when the library has no padstack collection, which is the case right after Read.
        NumPadstacks = 0
        If _Padstacks Is Nothing = False Then
            NumPadstacks = NumPadstacks + _Padstacks.NumPadstacks
        End If
    End Function
    '-----------------------------------------------------------------------------------------------------------------
    Public Shared Function ReadLandPatternName(ByVal Reader As XmlReader) As String
        ' Returns Nothing when no further LandPattern element exists or the next one has no Name
        ' attribute.
        ReadLandPatternName = Nothing
        ' ReadToFollowing searches forward from the reader's current position at any depth, so
        ' repeated calls visit LandPattern elements in document order.
        If Reader.ReadToFollowing("LandPattern") Then
            If Reader.HasAttributes = True Then
                Reader.MoveToFirstAttribute()
                ' Walks the attributes until one is named Name, ignoring case under Option Compare
                ' Text. If the list runs out, the reader stays on the last attribute and the check
                ' below fails.
                Do While Reader.Name <> "Name"
                    If Reader.MoveToNextAttribute() = False Then Exit Do
                Loop
                If Reader.Name = "Name" Then
                    ReadLandPatternName = Reader.Value
                End If
            End If
        End If
    End Function
    '-----------------------------------------------------------------------------------------------------------------
    Public Shared Function LandPatternNames(ByVal Filename As String, ByVal LibraryName As String) As List(Of String)
        ' The reader opens before the Try, so an open failure propagates directly. Once it is
        ' open, Finally closes it even when parsing throws.
        Dim Reader As XmlReader = XmlReader.Create(Filename)
        Dim KeepReading As Boolean = True
        Dim CurrentLandPatternName As String
        ' The result stays Nothing, not an empty list, when no named land pattern is found.
        LandPatternNames = Nothing
        Try
            Do While KeepReading = True
                CurrentLandPatternName = ReadLandPatternName(Reader)
                If CurrentLandPatternName Is Nothing = False Then
                    If LandPatternNames Is Nothing Then
                        LandPatternNames = New List(Of String)
                    End If
                    LandPatternNames.Add(CurrentLandPatternName)
                Else
                    ' A Nothing name ends the scan. That happens at end of input and also at the
                    ' first LandPattern without a Name attribute, so names after such an element
                    ' are not returned.
                    KeepReading = False
                End If
            Loop
        Finally
            Reader.Close()
        End Try
    End Function
    '-----------------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------------
    Public Overloads Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)
        Dim I1 As Integer

        ' Only the setting named by uType changes on the library object itself.
        Select Case uType
            Case UnitType.Extract
                ExtractUnits = xUnits
            Case UnitType.Read
                ReadUnits = xUnits
            Case UnitType.Store
                StoreUnits = xUnits
        End Select

        ' Land patterns are updated only when Recurse asks for it, and they receive the same
        ' Recurse value. Library-level primitives and padstacks keep their old units.
        If Recurse = RecursionType.Recurse Then
            If _LandPatterns Is Nothing = False Then
                ' Runs from 0 to NumLandPatterns - 1 through this class's index overload of
                ' FindLandPattern.
                For I1 = 0 To _LandPatterns.NumLandPatterns - 1
                    Dim xLandPattern As XCAMLandPattern = FindLandPattern(I1)
                    xLandPattern.ChangeUnits(uType, xUnits, Recurse)
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Gives each land pattern its own instances of the primitives and padstacks its artworks, pins
    ''' and pads refer to. Each reference is first looked up in the land pattern itself. On a miss
    ''' the referenced object is cloned, added to the land pattern, and the reference is repointed
    ''' to the clone. Otherwise the reference is repointed to the found object.
    ''' </summary>
    Private Sub Expand(ByVal tPrimitives As XCAMPrimitives)
        Dim Add As Boolean = True
        Dim xPrimitive As XCAMPrimitive = Nothing
        Dim I1 As Integer

        If _LandPatterns Is Nothing = False Then
            For I1 = 0 To _LandPatterns.NumLandPatterns - 1
                Dim xLandPattern As XCAMLandPattern = _LandPatterns.FindLandPattern(I1)
                If xLandPattern.Primitives Is Nothing Then
                    Add = False
                End If

                'First for each Artwork in the LandPattern,
                'attach the proper Primitive
                If xLandPattern.Artworks Is Nothing = False Then
                    If xLandPattern.Artworks.Artworks Is Nothing = False Then
                        For Each xArtwork As XCAMArtwork In xLandPattern.Artworks.Artworks
                            If xArtwork.Primitive Is Nothing = False Then
                                Dim TempPrimitive As XCAMPrimitive = xLandPattern.FindPrimitive(xArtwork.Primitive)
                                If TempPrimitive Is Nothing Then
                                    TempPrimitive = xArtwork.Primitive.Clone
                                    ' The cast selects the XCAMShape Add overload that takes a
                                    ' primitive.
                                    Call CType(xLandPattern, XCAMShape).Add(TempPrimitive)
                                End If
                                xArtwork.Primitive = TempPrimitive
                            End If
                        Next
                    End If
                End If

                'Then for each Pin in the LandPattern,
                'attach the proper Padstack and Primitives
                If xLandPattern.Pins Is Nothing = False Then
                    If xLandPattern.Pins.Pins Is Nothing = False Then
                        For Each xPin As XCAMPin In xLandPattern.Pins.Pins
                            'First Find the Padstack for Each Pin
                            If xPin.Padstack Is Nothing = False Then
                                ' Pins come before the padstack pass below. A padstack cloned and
                                ' added here is therefore also visited by that pass, which walks
                                ' the land pattern's padstack list afterwards.
                                Dim tPadstack As XCAMPadstack = xLandPattern.FindPadstack(xPin.Padstack)
                                If tPadstack Is Nothing Then
                                    tPadstack = xPin.Padstack.Clone
                                    Call xLandPattern.Add(tPadstack)
                                End If
                                xPin.Padstack = tPadstack
                            End If

                            'Then for each Pin, attach the Pin Primitives
                            If xPin.Artworks Is Nothing = False Then
                                For Each xArtwork As XCAMArtwork In xPin.Artworks
                                    If xArtwork.Primitive Is Nothing = False Then
                                        Dim TempPrimitive As XCAMPrimitive = xLandPattern.FindPrimitive(xArtwork.Primitive)
                                        If TempPrimitive Is Nothing Then
                                            TempPrimitive = xArtwork.Primitive.Clone
                                            Call CType(xLandPattern, XCAMShape).Add(TempPrimitive)
                                        End If
                                        xArtwork.Primitive = TempPrimitive
                                    End If
                                Next
                            End If
                        Next
                    End If
                End If

                'Then for each Padstack in the LandPattern,
                'Attach the Pad Primitives
                If xLandPattern.Padstacks Is Nothing = False Then
                    ' A pad can refer to three primitives: its shape, a thermal and an antipad.
                    ' All three are resolved the same way.
                    If xLandPattern.Padstacks.Padstacks Is Nothing = False Then
                        For Each xPadstack As XCAMPadstack In xLandPattern.Padstacks.Padstacks
                            If xPadstack.Pads Is Nothing = False Then
                                For Each xPad As XCAMPad In xPadstack.Pads
                                    'Attach the Pad Primitive
                                    If xPad.Primitive Is Nothing = False Then
                                        Dim TempPrimitive As XCAMPrimitive = xLandPattern.FindPrimitive(xPad.Primitive)
                                        If TempPrimitive Is Nothing Then
                                            TempPrimitive = xPad.Primitive.Clone
                                            Call CType(xLandPattern, XCAMShape).Add(TempPrimitive)
                                        End If
                                        xPad.Primitive = TempPrimitive
                                    End If

                                    'Attach the Pad Thermal
                                    If xPad.Thermal Is Nothing = False Then
                                        Dim TempPrimitive As XCAMPrimitive = xLandPattern.FindPrimitive(xPad.Thermal)
                                        If TempPrimitive Is Nothing Then
                                            TempPrimitive = xPad.Thermal.Clone
                                            Call CType(xLandPattern, XCAMShape).Add(TempPrimitive)
                                        End If
                                        ' FindPrimitive and Clone return the base XCAMPrimitive
                                        ' type, so the result is cast back to the pad's field
                                        ' type.
                                        xPad.Thermal = CType(TempPrimitive, XCAMThermal)
                                    End If

                                    'Attach the Pad Antipad
                                    If xPad.Antipad Is Nothing = False Then
                                        Dim TempPrimitive As XCAMPrimitive = xLandPattern.FindPrimitive(xPad.Antipad)
                                        If TempPrimitive Is Nothing Then
                                            TempPrimitive = xPad.Antipad.Clone
                                            Call CType(xLandPattern, XCAMShape).Add(TempPrimitive)
                                        End If
                                        xPad.Antipad = CType(TempPrimitive, XCAMAntipad)
                                    End If
                                Next
                            End If
                        Next
                    End If
                End If

            Next
        End If

    End Sub
    '-----------------------------------------------------------------------------------------------------------------
    Private Sub CollapsePrimitives()
        ' Moves every land pattern's primitives into the library collection, which is created with
        ' the combined flag True. If an equal primitive already exists there, the land pattern's
        ' artworks and padstacks are relinked to it and the duplicate is dropped. An unmatched
        ' primitive is moved as is.
        Dim I0 As Integer = 0
        Dim I1 As Integer

        If _LandPatterns Is Nothing = False Then
            For I1 = 0 To _LandPatterns.NumLandPatterns - 1
                Dim xLandPattern As XCAMLandPattern = _LandPatterns.FindLandPattern(I1)
                If xLandPattern.Primitives Is Nothing = False Then

                    If _Primitives Is Nothing = True Then
                        _Primitives = New XCAMPrimitives(Format, ReadUnits, StoreUnits, ExtractUnits, True)
                    End If

                    ' I0 is never advanced. Each pass handles the first remaining primitive and
                    ' removes it, and the loop ends when the land pattern's count reaches zero.
                    Do While I0 <> xLandPattern.Primitives.NumPrimitives

                        Dim xPrimitive As XCAMPrimitive = xLandPattern.Primitives.Primitives(I0)
                        Dim TempPrimitive As XCAMPrimitive = _Primitives.FindPrimitive(xPrimitive)
                        If TempPrimitive Is Nothing = False Then
                            Call xLandPattern.LinkArtworksToPrimitives(xPrimitive, TempPrimitive)
                            Call xLandPattern.LinkPadstacks(xPrimitive, TempPrimitive)
                        Else
                            Call _Primitives.Add(xPrimitive)
                        End If
                        xLandPattern.Primitives.RemoveAt(I0)
                    Loop
                    ' After this the land pattern owns no primitive list, and its links point at
                    ' library-level objects.
                    xLandPattern.Primitives = Nothing

                End If
            Next
        End If

    End Sub
    '-----------------------------------------------------------------------------------------------------------------
    Private Sub CollapsePadstacks()
        ' Same pattern as CollapsePrimitives, but for padstacks. Matched padstacks are swapped in
        ' the land pattern's pins through LinkPins.
        Dim I0 As Integer = 0
        Dim I1 As Integer

        If _LandPatterns Is Nothing = False Then
            For I1 = 0 To _LandPatterns.NumLandPatterns - 1
                Dim xLandPattern As XCAMLandPattern = _LandPatterns.FindLandPattern(I1)
                If xLandPattern.Padstacks Is Nothing = False Then

                    If _Padstacks Is Nothing = True Then
                        _Padstacks = New XCAMPadstacks(Format, ReadUnits, StoreUnits, ExtractUnits)
                    End If

                    ' I0 stays 0 here as well, so the list drains from the front until
                    ' NumPadstacks reaches zero.
                    Do While I0 < xLandPattern.NumPadstacks

                        Dim xPadstack As XCAMPadstack = xLandPattern.Padstacks.Padstacks(I0)
                        Dim TempPadstack As XCAMPadstack = _Padstacks.FindPadstack(xPadstack)
                        If TempPadstack Is Nothing = False Then
                            Call xLandPattern.LinkPins(xPadstack, TempPadstack)
                        Else
                            Call _Padstacks.Add(xPadstack, True)
                        End If
                        xLandPattern.Padstacks.RemoveAt(I0)
                    Loop
                    xLandPattern.Padstacks = Nothing

                End If
            Next
        End If

    End Sub
    '-----------------------------------------------------------------------------------------------------------------

    Private Sub CollapseLandPatterns()
        Dim I1 As Integer

        If _LandPatterns Is Nothing = False Then
            For I1 = 0 To _LandPatterns.NumLandPatterns - 1
                ' Each land pattern then runs its own Collapse.
                Dim xLandPattern As XCAMLandPattern = _LandPatterns.FindLandPattern(I1)
                Call xLandPattern.Collapse()
            Next
        End If

    End Sub

    ''' <summary>
    ''' Called only from GenerateNode. CollapsePrimitives relinks the padstacks still held by each
    ''' land pattern, so it must run before CollapsePadstacks moves those padstacks out and sets the
    ''' lists to Nothing.
    ''' </summary>
    Private Sub Collapse()
        'First Collapse as much as possible to speed things up
        Call CollapsePrimitives()
        Call CollapsePadstacks()
        Call CollapseLandPatterns()
    End Sub

    ''' <summary>
    ''' Turns the ID strings on library-level pads into objects from tPrimitives through FindID.
    ''' Nothing happens when either the library padstacks or tPrimitives is Nothing.
    ''' </summary>
    Public Sub LinkPadstacks(Optional ByVal tPrimitives As XCAMPrimitives = Nothing)
        If _Padstacks Is Nothing = False And tPrimitives Is Nothing = False Then
            If _Padstacks.Padstacks Is Nothing = False Then
                For Each xPadstack As XCAMPadstack In _Padstacks.Padstacks
                    If xPadstack.Pads Is Nothing = False Then
                        ' Both variables are re-declared as Nothing for each padstack, so the
                        ' primitive cache below lasts only within one padstack.
                        Dim CurrentPrimitive As XCAMPrimitive = Nothing
                        Dim TempPrimitive As XCAMPrimitive = Nothing

                        For Each xPad As XCAMPad In xPadstack.Pads

                            'First Link the Thermal and the Antipad
                            If tPrimitives Is Nothing = False And xPad.ThermalID Is Nothing = False Then
                                xPad.Thermal = CType(tPrimitives.FindID(xPad.ThermalID), XCAMThermal)
                            End If

                            If tPrimitives Is Nothing = False And xPad.AntipadID Is Nothing = False Then
                                xPad.Antipad = CType(tPrimitives.FindID(xPad.AntipadID), XCAMAntipad)
                            End If

                            ' Example: for pads with PrimitiveIDs A, A, B, the first pad looks up
                            ' A and the second reuses the cached A. The third differs, case
                            ' ignored, and looks up B. A failed lookup leaves the cache Nothing,
                            ' so the next pad looks up again.
                            If CurrentPrimitive Is Nothing = True Then
                                If tPrimitives Is Nothing = False And xPad.PrimitiveID Is Nothing = False Then
                                    TempPrimitive = tPrimitives.FindID(xPad.PrimitiveID)
                                End If
                                CurrentPrimitive = TempPrimitive
                            ElseIf CurrentPrimitive.ID <> xPad.PrimitiveID Then
                                TempPrimitive = Nothing
                                If tPrimitives Is Nothing = False And xPad.PrimitiveID Is Nothing = False Then
                                    TempPrimitive = tPrimitives.FindID(xPad.PrimitiveID)
                                End If
                                CurrentPrimitive = TempPrimitive
                            Else
                                TempPrimitive = CurrentPrimitive
                            End If

                            If TempPrimitive Is Nothing = False Then
                                xPad.Primitive = TempPrimitive
                            Else
                                ' A pad whose primitive is not found raises one message box and
                                ' keeps whatever Primitive it already had.
                                MsgBox(My.Resources.Resources.LinkerErrorPadPrimitiveCalledOutThatDoesnTHaveAPrimitiveInTheDatabase)
                            End If
                        Next
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub LinkHolesToPadstacks()
        If _LandPatterns Is Nothing = False Then
            If _LandPatterns.LandPatterns Is Nothing = False Then
                For Each xLandPattern As XCAMLandPattern In _LandPatterns.LandPatterns
                    ' Hole linking is left to each land pattern.
                    Call xLandPattern.LinkHolesToPadstacks()
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' File-load errors and any exception from the node overload are caught. The user sees a
    ''' message box, the exception text goes to Trace, and the result is False.
    ''' </summary>
    Public Overloads Function Read(ByVal XMLFilename As String) As Boolean
        Dim ParentDoc As New XmlDocument
        Read = True
        Try
            ParentDoc.Load(XMLFilename)
            Read = Read(ParentDoc.DocumentElement)
        Catch ex As Exception
            MsgBox(My.Resources.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ex.ToString)
            Read = False
        End Try
    End Function

    Public Overloads Function Read(ByVal Node As XmlNode) As Boolean
        Dim TempNode As XmlNode
        Dim TempAttribute As XmlAttribute
        Dim tPrimitives As XCAMPrimitives
        Dim tPadstacks As XCAMPadstacks
        Dim tLandPatterns As XCAMLandPatterns
        Read = True
        ' The root name check ignores case under Option Compare Text. A mismatch shows a message
        ' and returns False.
        If Node.Name = ElementName Then
            For Each TempAttribute In Node.Attributes
                Select Case TempAttribute.Name
                    Case "Name"
                        Name = TempAttribute.Value
                    Case "UserLandPatternName"
                        UserLandPatternName = TempAttribute.Value
                    Case "UserDeviceName"
                        UserDeviceName = TempAttribute.Value
                End Select
            Next
            ' The library's primitives and padstacks are written in the units of its land patterns.
            TempNode = Node.SelectSingleNode("LandPatterns/LandPattern/@Units")
            ' Read, store and extract units all take the first land pattern's Units value, so the
            ' collections below use one unit for all three.
            If TempNode IsNot Nothing Then ReadUnits = PCBFunctions.ConvertStringToUnits(TempNode.Value) : StoreUnits = ReadUnits : ExtractUnits = ReadUnits
            ' Children are handled in document order, and LandPatterns.Read gets _Primitives and
            ' _Padstacks as they stand then. A Primitives or Padstacks element placed after
            ' LandPatterns is not passed to it. A repeated child replaces the earlier collection.
            For Each TempNode In Node.ChildNodes
                Select Case TempNode.Name
                    Case "Primitives"
                        tPrimitives = New XCAMPrimitives(Format, ReadUnits, StoreUnits, ExtractUnits, False)
                        Call tPrimitives.Read(TempNode)
                        _Primitives = tPrimitives
                    Case "Padstacks"
                        tPadstacks = New XCAMPadstacks(Format, ReadUnits, StoreUnits, ExtractUnits)
                        Call tPadstacks.Read(TempNode)
                        _Padstacks = tPadstacks
                    Case "LandPatterns"
                        ' The land pattern collection is always built as XCAM in mils, whatever
                        ' units were read above.
                        tLandPatterns = New XCAMLandPatterns(PCBFormat.XCAM, Units.Mils, Units.Mils, Units.Mils)
                        Call tLandPatterns.Read(TempNode, _Primitives, _Padstacks)
                        _LandPatterns = tLandPatterns
                End Select
            Next
            ' Pad IDs must become object references before Expand, because Expand copies the
            ' objects those references lead to. The child Read results are not checked, so True
            ' means only that the root name matched.
            Call LinkPadstacks(_Primitives)
            Call LinkHolesToPadstacks()
            Call Expand(_Primitives)
            ' The library keeps no shared lists after reading. GenerateNode rebuilds them through
            ' Collapse.
            _Primitives = Nothing
            _Padstacks = Nothing

        Else
            MsgBox(String.Format(My.Resources.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Read = False
        End If
    End Function
    '-----------------------------------------------------------------------------------------------------------------
    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim ReturnNode As XmlElement
        If _LandPatterns Is Nothing = False Then
            'First transfer the defualt Padstack to all of the LandPatterns without a Padstack assigned
            Call _LandPatterns.LinkDefaultPadstack(_Padstacks)
        End If
        'Then Collapse Everything into the absolute fewest number of Primitives, Padstacks and Land Patterns
        Call Collapse()
        Dim tNode As XmlNode
        Dim tAttribute As XmlAttribute

        ReturnNode = XMLDoc.CreateElement(ElementName)
        ' Each attribute is written only when its property is not Nothing.
        If Name Is Nothing = False Then
            tAttribute = XMLDoc.CreateAttribute("Name")
            tAttribute.Value = Name
            ReturnNode.SetAttributeNode(tAttribute)
        End If
        If UserLandPatternName Is Nothing = False Then
            tAttribute = XMLDoc.CreateAttribute("UserLandPatternName")
            tAttribute.Value = UserLandPatternName
            ReturnNode.SetAttributeNode(tAttribute)
        End If
        If UserDeviceName Is Nothing = False Then
            tAttribute = XMLDoc.CreateAttribute("UserDeviceName")
            tAttribute.Value = UserDeviceName
            ReturnNode.SetAttributeNode(tAttribute)
        End If

        ' Children are written as Primitives, then Padstacks, then LandPatterns. Read needs this
        ' order so the land patterns get the shared collections.
        If _Primitives Is Nothing = False Then
            tNode = _Primitives.GenerateNode(XMLDoc)
            ReturnNode.AppendChild(tNode)
        End If
        If _Padstacks Is Nothing = False Then
            tNode = _Padstacks.GenerateNode(XMLDoc)
            ReturnNode.AppendChild(tNode)
        End If
        If _LandPatterns Is Nothing = False Then
            tNode = _LandPatterns.GenerateNode(XMLDoc)
            ReturnNode.AppendChild(tNode)
        End If

        GenerateNode = ReturnNode
    End Function
    '-----------------------------------------------------------------------------------------------------------------
    Public Sub Write(ByVal XMLFilename As String)

        ' No exception handling here. XmlDocument.Save overwrites an existing file, and since
        ' GenerateNode collapses the library, writing also changes this object.
        Dim ParentDoc = New XmlDocument
        Dim Node As XmlNode

        Node = GenerateNode(ParentDoc)
        ParentDoc.AppendChild(Node)

        ParentDoc.Save(XMLFilename)

    End Sub

    ''' <summary>
    ''' The defaults give an XCAM library in mils for all three unit settings.
    ''' </summary>
    Public Sub New(Optional ByVal Format As PCBFormat = PCBFormat.XCAM, Optional ByVal rUnits As Units = Units.Mils, Optional ByVal sUnits As Units = Units.Mils, Optional ByVal eUnits As Units = Units.Mils)
        Call MyBase.New(Format, rUnits, sUnits, eUnits)

        ElementName = "Library"
    End Sub

End Class
