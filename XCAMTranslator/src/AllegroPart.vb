' Turns one land pattern into three outputs: a device file appended to a shared list, a list of
' pins whose padstacks are shared with other parts when equal, and a script of drawing commands
' that builds the package symbol. Import runs them in that order, and BuildPins must finish before
' BuildDraScriptFile because the pin commands are generated from the Pins property it fills. The
' drawing script is emitted in a fixed sequence: new drawing, display settings, parameters,
' subclasses, pins, graphics, attributes, labels, save and exit. Option Compare Text makes every =
' and <> on strings here case-insensitive, including the layer, padstack-name and "c0" checks.
Option Compare Text

Public Class AllegroPart
    Inherits AllegroScriptFile

#Region " Global Variables "

    ''' <summary>
    ''' Stays Nothing until the first Add, and its order is the order in which pins are placed in
    ''' the drawing script.
    ''' </summary>
    Public Property Pins() As List(Of AllegroPin)

#End Region

#Region " Public Methods "

    Public Sub Add(ByVal Pin As AllegroPin)
        If Pins Is Nothing Then Pins = New List(Of AllegroPin)
        Pins.Add(Pin)
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Writes the display setup: the visibility form gets two all-color entries that differ only in
    ''' their last argument, then the color form selects the Components, Geometry and Stackup
    ''' classes in turn, each followed by the visibility switches written after it, with pin numbers
    ''' turned off under Geometry before Ok closes the form.
    ''' </summary>
    Private Sub BuildDraScriptFileUIElements()

        AddCommandBlankLine()
        AddCommandComment("UI Element Settings")
        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.FormVfVis)

        AddCommandForm(AllegroFunctions.AllegroWindowType.FormVfVis, AllegroFunctions.AllegroGUIElementType.AllColorVisible, _
                       AllegroFunctions.AllegroGUISetValueType.YES, 0, 1)
        AddCommandForm(AllegroFunctions.AllegroWindowType.FormVfVis, AllegroFunctions.AllegroGUIElementType.AllColorVisible, _
                       AllegroFunctions.AllegroGUISetValueType.YES, 0, 2)

        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.PCB)
        AddCommandBlankLine()
        AddCommandColor()
        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.FormCvfMain)
        AddCommandForm(AllegroFunctions.AllegroWindowType.FormCvfMain, AllegroFunctions.AllegroGUIElementType.ClassList, _
                       AllegroFunctions.AllegroGUISetValueType.Components, 0, -1)
        AddCommandForm(AllegroFunctions.AllegroWindowType.FormCvfMain, AllegroFunctions.AllegroGUIElementType.AllVisible1, _
                       AllegroFunctions.AllegroGUISetValueType.YES, 0, -1)
        AddCommandForm(AllegroFunctions.AllegroWindowType.FormCvfMain, AllegroFunctions.AllegroGUIElementType.AllVisible2, _
                       AllegroFunctions.AllegroGUISetValueType.YES, 0, -1)
        AddCommandForm(AllegroFunctions.AllegroWindowType.FormCvfMain, AllegroFunctions.AllegroGUIElementType.AllVisible3, _
                       AllegroFunctions.AllegroGUISetValueType.YES, 0, -1)
        AddCommandForm(AllegroFunctions.AllegroWindowType.FormCvfMain, AllegroFunctions.AllegroGUIElementType.ClassList, _
                       AllegroFunctions.AllegroGUISetValueType.Geometry, 0, -1)
        AddCommandForm(AllegroFunctions.AllegroWindowType.FormCvfMain, AllegroFunctions.AllegroGUIElementType.AllVisible5, _
                       AllegroFunctions.AllegroGUISetValueType.YES, 0, -1)
        AddCommandForm(AllegroFunctions.AllegroWindowType.FormCvfMain, AllegroFunctions.AllegroGUIElementType.PinNumberVisible, _
                       AllegroFunctions.AllegroGUISetValueType.NO, 0, -1)
        AddCommandForm(AllegroFunctions.AllegroWindowType.FormCvfMain, AllegroFunctions.AllegroGUIElementType.ClassList, _
                       AllegroFunctions.AllegroGUISetValueType.Stackup, 0, -1)
        AddCommandForm(AllegroFunctions.AllegroWindowType.FormCvfMain, AllegroFunctions.AllegroGUIElementType.AllVisible1, _
                       AllegroFunctions.AllegroGUISetValueType.YES, 0, -1)
        AddCommandForm(AllegroFunctions.AllegroWindowType.FormCvfMain, AllegroFunctions.AllegroGUIElementType.Ok, _
                       AllegroFunctions.AllegroGUISetValueType.None, 0, -1)
    End Sub

    ''' <summary>
    ''' All land-pattern artworks are drawn on their own layer with no pin origin; pin artworks are
    ''' drawn only for four layer names.
    ''' </summary>
    Private Sub BuildDraScriptFileGraphics(ByVal xLandPattern As XCAMDLL.XCAMLandPattern, ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig)
        Dim xArtwork As XCAMDLL.XCAMArtwork
        Dim xPin As XCAMDLL.XCAMPin = Nothing
        Dim PinArtworks As List(Of XCAMDLL.XCAMArtwork) = Nothing
        If xLandPattern.Artworks IsNot Nothing AndAlso xLandPattern.Artworks.Artworks IsNot Nothing Then
            AddCommandComment("Graphics")
            For Each xArtwork In xLandPattern.Artworks.Artworks
                BuildDraScriptFileGraphic(xArtwork, xArtwork.DetermineLayer, aOutputConfig, Nothing)
            Next
        End If
        If xLandPattern.Pins IsNot Nothing AndAlso xLandPattern.Pins.Pins IsNot Nothing Then
            For Each xPin In xLandPattern.Pins.Pins
                If xPin.Artworks IsNot Nothing Then
                    PinArtworks = xPin.Artworks
                    For Each xArtwork In PinArtworks
                        Dim LayerPin As String
                        LayerPin = xArtwork.DetermineLayer
                        ' Case-insensitive comparison; pin artwork on any other layer is not
                        ' written by this method.
                        If LayerPin = "PASTEMASK TOP" Or LayerPin = "KEEPOUT ALL LAYERS" Or LayerPin = "KEEPOUT TOP SIDE" _
                                Or LayerPin = "KEEPOUT OPP SIDE" Then
                            ' Passes the pin's X and Y as a point, where the land-pattern artworks
                            ' above pass Nothing.
                            BuildDraScriptFileGraphic(xArtwork, xArtwork.DetermineLayer, aOutputConfig, _
                                New XCAMDLL.XCAMPoint(xPin.X, xPin.Y))
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Called only when the height is not -1: picks the origin for the package height command, then
    ''' writes the maximum height in the pattern's store units through the mini form.
    ''' </summary>
    Private Sub BuildDraScriptFileHeight(ByVal xLandPattern As XCAMDLL.XCAMLandPattern)
        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.PCB)
        AddCommandPackageHeight()
        AddCommandPickGrid(New XCAMDLL.XCAMPoint(0, 0))
        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.FormMini)
        AddCommandMiniHeightMax(xLandPattern.Height, xLandPattern.StoreUnits)
        AddCommandDone(AllegroFunctions.AllegroEditorType.None)
        AddCommandBlankLine()
    End Sub

    ''' <summary>
    ''' Defines a string property that may sit on shapes and symbols, with its name upper-cased; it
    ''' must be written before BuildDraScriptFilePropertyEdit assigns the value, which is the order
    ''' BuildDraScriptFileAttributes keeps.
    ''' </summary>
    Private Sub BuildDraScriptFileProperty(ByVal PropertyName As String)
        AddCommandDefineProperty()
        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.FormDefinePropertySelect)
        AddCommandDefinePropertySelectName(PropertyName.ToUpper)
        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.FormDefineProperty)
        AddCommandDefinePropertyDefineShapesElem(True)
        AddCommandDefinePropertyDefineSymbolsElem(True)
        AddCommandDefinePropertyDefineDataType("STRING")
        AddCommandDefinePropertyDefineApply()
        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.FormDefinePropertySelect)
        AddCommandDone(AllegroFunctions.AllegroEditorType.DefinePropertyEditor)
        AddCommandBlankLine()
    End Sub

    ''' <summary>
    ''' Finds the drawing object by name through the find form, opens its property editor, selects
    ''' PropertyName and sets it to PropertyValue, then closes the editor; the name is passed with
    ''' its original casing.
    ''' </summary>
    Private Sub BuildDraScriptFilePropertyEdit(ByVal PropertyName As String, ByVal PropertyValue As String)
        AddCommandPropertyEdit()
        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.FormFind)
        AddCommandFindNameType(AllegroFunctions.AllegroNameType.Drawing)

        AddCommandFindByName()
        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.FormFindName)
        AddCommandFindNameObjectList(AllegroFunctions.AllegroObjectListType.DrawingSelect)
        AddCommandDone(AllegroFunctions.AllegroEditorType.FindNameEditor)
        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.FormEditProp1)
        AddCommandEditProp1Properties(PropertyName)

        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.FormEditProp2)
        AddCommandEditProp2(PropertyName, PropertyValue)
        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.FormEditProp1)
        AddCommandDone(AllegroFunctions.AllegroEditorType.FormProperties1)
        AddCommandBlankLine()
    End Sub

    Private Sub BuildDraScriptFileAttributes(ByVal xLandPattern As XCAMDLL.XCAMLandPattern, ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig)
        Dim xUserDataCollection As List(Of XCAMDLL.XCAMUserData)
        Dim xUserData As XCAMDLL.XCAMUserData

        ' The Attributes heading is always written, even when no height, description or user data
        ' follow.
        AddCommandComment("Attributes")
        ' -1 marks a land pattern without a height, so no height commands are written.
        If xLandPattern.Height <> -1 Then BuildDraScriptFileHeight(xLandPattern)

        If xLandPattern.Description IsNot Nothing Then
            BuildDraScriptFileProperty("Description")
            BuildDraScriptFilePropertyEdit("Description", xLandPattern.Description)
        End If
        If xLandPattern.UserDefinedData IsNot Nothing AndAlso xLandPattern.UserDefinedData.UserDatas IsNot Nothing Then
            xUserDataCollection = xLandPattern.UserDefinedData.UserDatas
            ' Each user-defined name and value pair gets its own define-then-edit pair of command
            ' blocks, in list order.
            For Each xUserData In xUserDataCollection
                BuildDraScriptFileProperty(xUserData.Name)
                BuildDraScriptFilePropertyEdit(xUserData.Name, xUserData.Value)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Linear search stopping at the first hit; a Nothing list returns False, and with Option
    ''' Compare Text the list {"A","B"} matches "b". The list is passed ByRef but never changed
    ''' here.
    ''' </summary>
    Private Function FindLayer(ByRef LayersUsed As List(Of String), ByVal Layer As String) As Boolean
        Dim Found As Boolean = False
        Dim iLayer As Integer
        Dim CLayer As String
        If LayersUsed IsNot Nothing Then
            iLayer = 0
            Do While iLayer < LayersUsed.Count And Found = False
                CLayer = LayersUsed(iLayer)
                If CLayer = Layer Then
                    Found = True
                End If
                iLayer = iLayer + 1
            Loop
        End If
        FindLayer = Found
    End Function

    ''' <summary>
    ''' Keeps only text artworks with a primitive whose source is RefDes or PartType, returning them
    ''' in input order, or Nothing if none qualify. The first of each source is always kept; each
    ''' later one is dropped when its mapped layer is already in LayersUsed, a list shared by both
    ''' sources. Example: RefDes on L1 kept, PartType on L1 kept as first of its kind, second RefDes
    ''' on L1 dropped, third RefDes on L2 kept.
    ''' </summary>
    Private Function StripLabels(ByVal xArtworks As List(Of XCAMDLL.XCAMArtwork), ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig) As List(Of XCAMDLL.XCAMArtwork)
        Dim xArtwork, xRefDesArtwork, xDevTypeArtwork As XCAMDLL.XCAMArtwork
        Dim xTextArtwork As XCAMDLL.XCAMTextArtwork
        Dim RefDesFound As Boolean = False
        Dim DevTypeFound As Boolean = False
        Dim cLayer As String = Nothing
        Dim cAddLabel As Boolean
        Dim FoundRefDes As Boolean
        Dim FoundDevType As Boolean
        Dim LayersUsed As List(Of String) = Nothing
        Dim xNewArtworks As List(Of XCAMDLL.XCAMArtwork) = Nothing
        xRefDesArtwork = Nothing
        xDevTypeArtwork = Nothing
        LayersUsed = Nothing
        For Each xArtwork In xArtworks
            ' Ensure that the shape contains a value.
            If xArtwork.Type = XCAMDLL.XCAMArtworkType.Text AndAlso xArtwork.Primitive IsNot Nothing Then
                ' Find the first reference_des artwork and the first device_type
                cAddLabel = True
                ' Text-type artworks must be XCAMTextArtwork with an XCAMText primitive; otherwise
                ' DirectCast throws InvalidCastException.
                xTextArtwork = DirectCast(xArtwork, XCAMDLL.XCAMTextArtwork)
                Dim xText As XCAMDLL.XCAMText
                xText = DirectCast(xArtwork.Primitive, XCAMDLL.XCAMText)
                ' The subclass is mapped to a layer name before every FindLayer check and list
                ' entry, so two subclasses that map to the same layer count as one.
                cLayer = DetermineSubclass(xTextArtwork.Layer)
                ' Only get the labels we care about
                If xText.Source = XCAMDLL.XCAMTextSource.RefDes Or _
                   xText.Source = XCAMDLL.XCAMTextSource.PartType Then
                    ' xRefDesArtwork and xDevTypeArtwork only serve as seen-before markers; the
                    ' stored artworks are not read again.
                    If xText.Source = XCAMDLL.XCAMTextSource.RefDes And xRefDesArtwork Is Nothing Then
                        ' Store the original text so we can check for duplicates later
                        xRefDesArtwork = xTextArtwork
                    ElseIf xText.Source = XCAMDLL.XCAMTextSource.RefDes And xRefDesArtwork IsNot Nothing Then
                        ' Check for duplicate
                        If FindLayer(LayersUsed, MapSubclassToAllegroLayer(cLayer, aOutputConfig)) Then
                            cAddLabel = False
                        End If
                    ElseIf xText.Source = XCAMDLL.XCAMTextSource.PartType And xDevTypeArtwork Is Nothing Then
                        xDevTypeArtwork = xTextArtwork

                    ElseIf xText.Source = XCAMDLL.XCAMTextSource.PartType And xDevTypeArtwork IsNot Nothing Then
                        If FindLayer(LayersUsed, MapSubclassToAllegroLayer(cLayer, aOutputConfig)) Then
                            cAddLabel = False
                        End If
                    End If
                    ' Records the mapped layer once, so it blocks later labels of either source on
                    ' the same layer.
                    If cAddLabel = True Then
                        If FindLayer(LayersUsed, MapSubclassToAllegroLayer(cLayer, aOutputConfig)) = False Then
                            If LayersUsed Is Nothing Then LayersUsed = New List(Of String)
                            LayersUsed.Add(MapSubclassToAllegroLayer(cLayer, aOutputConfig))
                        End If
                        If xNewArtworks Is Nothing Then xNewArtworks = New List(Of XCAMDLL.XCAMArtwork)
                        xNewArtworks.Add(xTextArtwork)
                    End If
                End If
            End If
        Next
        StripLabels = xNewArtworks
    End Function

    ''' <summary>
    ''' Writes one label block: the ref_des or device_type subclass is defined for the mapped layer
    ''' first, then, if the layer maps to a value, the label command, mini-form text size, angle, no
    ''' mirror, centered justification, class and subclass, and finally a pick and the placeholder
    ''' text REF or DEV. Value-sourced text writes nothing.
    ''' </summary>
    Private Sub BuildDraScriptFileLabel(ByVal xArtwork As XCAMDLL.XCAMArtwork, ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig)
        Dim xTextArtwork As XCAMDLL.XCAMTextArtwork
        Dim xText As XCAMDLL.XCAMText
        Dim Subclass As String
        xTextArtwork = DirectCast(xArtwork, XCAMDLL.XCAMTextArtwork)
        xText = DirectCast(xTextArtwork.Primitive, XCAMDLL.XCAMText)
        If xText.Source <> XCAMDLL.XCAMTextSource.Value Then
            Subclass = DetermineSubclass(xTextArtwork.Layer)
            If xText.Source = XCAMDLL.XCAMTextSource.RefDes Then
                DefineSubclass("ref_des", MapSubclassToAllegroLayer(Subclass, aOutputConfig), aOutputConfig)
            Else
                DefineSubclass("device_type", MapSubclassToAllegroLayer(Subclass, aOutputConfig), aOutputConfig)
            End If
            AddCommandBlankLine()
            If Subclass IsNot Nothing Then
                Dim Layer As String
                Layer = MapSubclassToAllegroLayer(Subclass, aOutputConfig)
                If Layer IsNot Nothing Then
                    If xText.Source = XCAMDLL.XCAMTextSource.RefDes Then
                        AddCommandLabel(AllegroFunctions.AllegroLabelType.RefDes)
                    Else
                        AddCommandLabel(AllegroFunctions.AllegroLabelType.Device)
                    End If
                    AddCommandSetWindow(AllegroFunctions.AllegroWindowType.FormMini)
                    AddCommandMiniTextBlock(xArtwork.StoreUnits, xTextArtwork.Height)
                    AddCommandMiniAngle(xTextArtwork.Rotation)
                    AddCommandMiniMirror(False)
                    AddCommandMiniTextJustification(AllegroFunctions.AllegroTextJustType.Center)
                    If xText.Source = XCAMDLL.XCAMTextSource.RefDes Then
                        AddCommandMiniClass(AllegroFunctions.AllegroLabelType.RefDes)
                    Else
                        AddCommandMiniClass(AllegroFunctions.AllegroLabelType.Device)
                    End If
                    AddCommandMiniSetSubclass(Layer)
                    AddCommandSetWindow(AllegroFunctions.AllegroWindowType.PCB)
                    ' Places the label on the vertical axis, half a text height above the origin;
                    ' a height of 50 gives a pick at (0, 25).
                    AddCommandPick(0, xTextArtwork.Height / CDbl(2))
                    If xText.Source = XCAMDLL.XCAMTextSource.RefDes Then
                        AddCommandText("REF")
                    Else
                        AddCommandText("DEV")
                    End If
                    AddCommandDone(AllegroFunctions.AllegroEditorType.None)
                    AddCommandSetWindow(AllegroFunctions.AllegroWindowType.PCB)
                End If
            End If
        End If
    End Sub

    Private Sub BuildDraScriptFileLabels(ByVal xLandPattern As XCAMDLL.XCAMLandPattern, ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig)
        Dim xNewArtworks As List(Of XCAMDLL.XCAMArtwork)
        Dim xArtwork As XCAMDLL.XCAMArtwork

        If xLandPattern.Artworks IsNot Nothing AndAlso xLandPattern.Artworks.Artworks IsNot Nothing Then
            xNewArtworks = StripLabels(xLandPattern.Artworks.Artworks, aOutputConfig)
            ' The Labels heading and trailing blank line are written only when StripLabels returns
            ' at least one label.
            If xNewArtworks IsNot Nothing Then
                AddCommandComment("Labels")
                For Each xArtwork In xNewArtworks
                    BuildDraScriptFileLabel(xArtwork, aOutputConfig)
                Next
                AddCommandBlankLine()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the first padstack whose name matches case-insensitively, or Nothing for a Nothing
    ''' list or no match; DetermineUniqueName relies on this to test candidate names.
    ''' </summary>
    Private Function Find_AllegroPadstack(ByVal aPadstacks As List(Of AllegroPadstack), ByVal Name As String) As AllegroPadstack
        Dim aPadstack As AllegroPadstack = Nothing
        Dim QpFound As Boolean
        Dim idx As Integer
        Dim CaPadstack As AllegroPadstack

        If aPadstacks IsNot Nothing Then
            idx = 0
            Do While idx < aPadstacks.Count And QpFound = False
                CaPadstack = aPadstacks(idx)
                If CaPadstack.Name = Name Then
                    aPadstack = CaPadstack
                    QpFound = True
                End If
                idx = idx + 1
            Loop
        End If

        Return aPadstack
    End Function

    ''' <summary>
    ''' Same search, but compares whole padstacks through AllegroPadstack's = operator, letting
    ''' BuildPins reuse a listed padstack equal to the one just built.
    ''' </summary>
    Private Function Find_AllegroPadstack(ByVal aPadstacks As List(Of AllegroPadstack), ByVal Padstack As AllegroPadstack) As AllegroPadstack
        Dim aPadstack As AllegroPadstack = Nothing
        Dim QpFound As Boolean
        Dim idx As Integer
        Dim CaPadstack As AllegroPadstack

        If aPadstacks IsNot Nothing Then
            idx = 0
            Do While idx < aPadstacks.Count And QpFound = False
                CaPadstack = aPadstacks(idx)
                If CaPadstack = Padstack Then
                    aPadstack = CaPadstack
                    QpFound = True
                End If
                idx = idx + 1
            Loop
        End If
        Return aPadstack
    End Function

    ''' <summary>
    ''' Tries Name, then Name-1, Name-2 and so on, returning the first candidate no listed padstack
    ''' uses. A name longer than MaxLength is first cut to MaxLength - 2 characters, and a suffix
    ''' that would overflow cuts the base further: with MaxLength 18 and a 20-character name whose
    ''' 16-character cut is taken, the next try is those 16 characters plus "-1". With a Nothing
    ''' list the first candidate is returned.
    ''' </summary>
    Private Function DetermineUniqueName(ByVal aPadstacks As List(Of AllegroPadstack), ByVal Name As String, ByVal MaxLength As Integer) As String
        Dim iName As Integer
        Dim NameFound As String
        Dim tName As String

        iName = 0
        NameFound = Nothing
        Do While NameFound Is Nothing
            tName = Name
            If tName.Length > MaxLength Then
                tName = tName.Substring(0, MaxLength - 2)
            End If
            If iName <> 0 Then
                Dim Suffix As String = "-" & CStr(iName)
                If tName.Length + Suffix.Length > MaxLength Then
                    tName = tName.Substring(0, MaxLength - Suffix.Length)
                End If
                tName = tName & Suffix
            End If
            If Find_AllegroPadstack(aPadstacks, tName) Is Nothing Then
                NameFound = tName
            End If
            iName = iName + 1
        Loop

        Return NameFound
    End Function

    ''' <summary>
    ''' Maximum padstack name length: 31 for the listed newer versions, 18 for the older ones and
    ''' for any version not listed, including Undefined.
    ''' </summary>
    Private Function DetermineMaxLength(ByVal aVersion As PrilaRo.AllegroVersion) As Integer
        Dim MaxLength As Integer = 18

        Select Case aVersion
            Case PrilaRo.AllegroVersion.Allegro14_0, PrilaRo.AllegroVersion.Allegro14_2, PrilaRo.AllegroVersion.Allegro14_1, PrilaRo.AllegroVersion.Allegro15_1, PrilaRo.AllegroVersion.Allegro15_2, PrilaRo.AllegroVersion.Allegro16_0
                MaxLength = 18
            Case PrilaRo.AllegroVersion.Allegro16_2, PrilaRo.AllegroVersion.Allegro16_3, PrilaRo.AllegroVersion.Allegro16_5, PrilaRo.AllegroVersion.Allegro16_5, PrilaRo.AllegroVersion.Allegro16_5
                MaxLength = 31
        End Select

        Return MaxLength
    End Function

    ''' <summary>
    ''' Converts each pin that has a padstack with a username into an AllegroPin and adds it to
    ''' Pins. ReducePadstackRotations runs on the land pattern before any pin is read. A new
    ''' padstack gets a unique name and is imported, then compared with the shared Padstacks list:
    ''' an equal one is reused and the new object dropped, otherwise it is appended, creating the
    ''' list if needed, and the list reaches the caller through ByRef.
    ''' </summary>
    Private Sub BuildPins(ByVal xLandPattern As XCAMDLL.XCAMLandPattern, ByRef Padstacks As List(Of AllegroPadstack), _
        ByRef ShapeSymbols As List(Of AllegroShapeSymbol), ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig)
        Dim xPin As XCAMDLL.XCAMPin
        Dim xPadstack As XCAMDLL.XCAMPadstack
        Dim SimAPadstack, MatchingAPadstack As AllegroPadstack
        Dim aPin As AllegroPin
        Dim Name As String
        Dim MaxLength As Integer

        If xLandPattern IsNot Nothing Then
            If xLandPattern.Pins IsNot Nothing Then
                If xLandPattern.Pins.Pins IsNot Nothing Then
                    xLandPattern.ReducePadstackRotations()
                    For Each xPin In xLandPattern.Pins.Pins
                        ' Ensure the pin contains a padstack.
                        If xPin.Padstack IsNot Nothing Then
                            If xPin.Padstack.Username IsNot Nothing Then
                                aPin = New AllegroPin
                                xPadstack = xPin.Padstack
                                aPin.Name = xPin.Name
                                aPin.X = xPin.X
                                aPin.Y = xPin.Y
                                aPin.PinType = xPin.PinType
                                aPin.Rotation = xPin.Rotation

                                ' Don't redefine the 'c0' pin system padstack.
                                MaxLength = DetermineMaxLength(aOutputConfig.Version)
                                Name = DetermineUniqueName(Padstacks, xPadstack.Username, MaxLength)
                                ' Name is "c0" only when the username is c0 in any case and no
                                ' listed padstack already has that name; otherwise the uniqueness
                                ' suffix applies and the pin is kept.
                                If Name <> "c0" Then
                                    SimAPadstack = New AllegroPadstack(aOutputConfig.LibraryDirectory, Name, AllegroFunctions.AllegroScriptFileType.Padstack, aOutputConfig)
                                    ' Build and add the new padstack.
                                    SimAPadstack.Import(xPadstack, xPin, ShapeSymbols, aOutputConfig)
                                    MatchingAPadstack = Find_AllegroPadstack(Padstacks, SimAPadstack)
                                    If MatchingAPadstack Is Nothing Then
                                        If Padstacks Is Nothing Then Padstacks = New List(Of AllegroPadstack)
                                        Padstacks.Add(SimAPadstack)
                                        aPin.Padstack = SimAPadstack
                                    Else
                                        ' Found a matching Pin with the same Padstack model.
                                        aPin.Padstack = MatchingAPadstack
                                    End If
                                    Add(aPin)
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the name that would follow CurrentPinName by adding one to its trailing number: "12"
    ''' gives "13", "007" gives "8", "A9" gives "A10". Other forms, such as "A1B", "1A" or "", give
    ''' Nothing. A digit string beyond the Integer range makes CInt throw OverflowException.
    ''' </summary>
    Private Function GenerateNextPinName(ByVal CurrentPinName As String) As String
        Dim NextPinName As String = Nothing
        Dim MatchingPinNumberText As String
        Dim mResult As System.Text.RegularExpressions.Match
        Dim NumberMatchObj As System.Text.RegularExpressions.Group
        Dim PrefixMatchObj As System.Text.RegularExpressions.Group
        Dim FirstMatch As System.Text.RegularExpressions.Capture
        Dim cPinIntNumber As Integer
        Dim PinPrefix As String
        Dim NumberCol As System.Text.RegularExpressions.CaptureCollection
        Dim PrefixCol As System.Text.RegularExpressions.CaptureCollection

        Dim PinNumberExpression As String = "^([0-9]+)$"
        Dim PinPrefixExpression As String = "^([a-zA-Z]+)([0-9]+)$"

        If CurrentPinName <> "" Then
            mResult = System.Text.RegularExpressions.Regex.Match(CurrentPinName, PinNumberExpression)
            If mResult.Success = True Then
                NumberMatchObj = mResult.Groups.Item(1)
                NumberCol = NumberMatchObj.Captures
                FirstMatch = NumberCol.Item(0)
                MatchingPinNumberText = FirstMatch.ToString
                cPinIntNumber = CInt(MatchingPinNumberText)
                cPinIntNumber = cPinIntNumber + 1
                NextPinName = CStr(cPinIntNumber)
            End If
            ' A string compared with Nothing is treated as empty, so the prefix pattern is tried
            ' only when the number pattern did not match.
            If NextPinName = Nothing Then
                ' Not a number.
                mResult = System.Text.RegularExpressions.Regex.Match(CurrentPinName, PinPrefixExpression)
                If mResult.Success = True Then
                    PrefixMatchObj = mResult.Groups.Item(1)
                    PrefixCol = PrefixMatchObj.Captures
                    FirstMatch = PrefixCol.Item(0)
                    PinPrefix = FirstMatch.ToString
                    NumberMatchObj = mResult.Groups.Item(2)
                    NumberCol = NumberMatchObj.Captures
                    FirstMatch = NumberCol.Item(0)
                    MatchingPinNumberText = FirstMatch.ToString
                    cPinIntNumber = CInt(MatchingPinNumberText)
                    cPinIntNumber = cPinIntNumber + 1
                    NextPinName = PinPrefix & CStr(cPinIntNumber)
                End If
            End If
        End If

        Return NextPinName
    End Function

    ''' <summary>
    ''' Rotation of the padstack's first pad, or 0 when there is no padstack or no pad; it is added
    ''' to the pin rotation to get the absolute angle.
    ''' </summary>
    Private Function DetermineCurrentRotation(ByVal aPadstack As AllegroPadstack) As Double
        Dim aPads As List(Of AllegroPad)
        Dim aPad As AllegroPad
        Dim Rotation As Double = 0

        If aPadstack IsNot Nothing AndAlso aPadstack.Pads IsNot Nothing Then
            aPads = aPadstack.Pads
            If aPads.Count <> 0 Then
                aPad = aPads(0)
                Rotation = aPad.Rotation
            End If
        End If
        Return Rotation
    End Function

    ''' <summary>
    ''' Writes one add-pin command and then one pick per placed pin, writing mini-form settings only
    ''' when they change from the previous pin. xPadstackName, PreviousPinName, Rotation and
    ''' xPinType hold what the editor currently uses; Rotation starts at the -1000 sentinel meaning
    ''' not yet set. Pins without a padstack or with padstack c0 are skipped completely, so they
    ''' never reach the pick list or PreviousPinName.
    ''' </summary>
    Private Sub BuildDraScriptFilePins(ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig)
        Dim AVersion As PrilaRo.AllegroVersion
        Dim xPadstackName As String
        Dim xPinType As XCAMDLL.XCAMPinType
        Dim Rotation As Double
        Dim PreviousPinPrefix As String
        Dim PreviousPinName As String
        Dim FirstPass As Boolean
        Dim PadstackName As String
        Dim PinName As String
        Dim aPin As AllegroPin
        Dim AbsoluteRotation As Double
        Dim NeedToSwitchToPCBWindow As Boolean

        If Pins IsNot Nothing Then
            AddCommandComment("Pin Generation")
            AVersion = aOutputConfig.Version
            PinName = Nothing
            xPadstackName = ""
            xPinType = XCAMDLL.XCAMPinType.None
            PreviousPinName = ""
            Rotation = -1000
            FirstPass = True
            NeedToSwitchToPCBWindow = False
            PadstackName = Nothing
            For Each aPin In Pins
                ' Don't skip the 'c0' padstack here because we do not want to increment the pin_number.
                If aPin.Padstack IsNot Nothing AndAlso aPin.Padstack.Name <> "c0" Then
                    PadstackName = aPin.Padstack.Name
                    ' The add-pin command is written once, before the first placed pin.
                    If FirstPass = True Then AddCommandAddPin()
                    PinName = aPin.Name
                    ' Despite its name this is the name the editor would assign next: after "A3"
                    ' it is "A4", so a pin named "A4" needs no explicit number. For the first pin
                    ' PreviousPinName is empty, the result is Nothing and it differs from any real
                    ' name.
                    PreviousPinPrefix = GenerateNextPinName(PreviousPinName)

                    ' The mini form is opened when any tracked setting differs for this pin,
                    ' before the blocks below write the changed values.
                    If xPadstackName <> PadstackName Or PreviousPinPrefix <> PinName _
                       Or Rotation <> (aPin.Rotation + DetermineCurrentRotation(aPin.Padstack)) Or xPinType <> aPin.PinType Then
                        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.FormMini)
                        NeedToSwitchToPCBWindow = True
                    End If

                    If xPadstackName <> PadstackName Then
                        xPadstackName = PadstackName
                        AddCommandMiniPadName(AVersion, xPadstackName)
                        NeedToSwitchToPCBWindow = True
                    End If

                    ' Updated before the next block so the explicit pin number written is this
                    ' pin's own name.
                    PreviousPinName = PinName
                    ' An explicit pin number is written only for electrical pins that break the
                    ' sequence: after "1", a pin named "3" sets the next number to "3".
                    If PreviousPinPrefix <> PinName And aPin.PinType = XCAMDLL.XCAMPinType.Electrical Then
                        AddCommandMiniNextPinNumber(PreviousPinName)
                        NeedToSwitchToPCBWindow = True
                    End If

                    ' Rotation is written as an increment from the current angle: pins at 90, 180
                    ' and 90 give +90 (from 0), +90, then -90.
                    AbsoluteRotation = aPin.Rotation + DetermineCurrentRotation(aPin.Padstack)
                    If Rotation <> AbsoluteRotation And aPin.PinType = XCAMDLL.XCAMPinType.Electrical Then
                        ' The sentinel is treated as 0 so the first increment is the full absolute
                        ' angle.
                        If Rotation = -1000 Then Rotation = 0
                        AddCommandRotate()
                        AddIncrementAngle(AbsoluteRotation - Rotation)
                        Rotation = AbsoluteRotation
                        NeedToSwitchToPCBWindow = True
                    End If

                    ' xPinType starts as None, so the first pin writes this setting unless its
                    ' own type is None. Mechanical pins are marked mechanical; every other type
                    ' is not.
                    If xPinType <> aPin.PinType Then
                        xPinType = aPin.PinType
                        If aPin.PinType = XCAMDLL.XCAMPinType.Mechanical Or
                           aPin.PinType = XCAMDLL.XCAMPinType.Mechanical Then
                            AddCommandPinTypeMechanical(True)
                        Else
                            AddCommandPinTypeMechanical(False)
                        End If
                        NeedToSwitchToPCBWindow = True
                    End If

                    ' Zero offsets are written once, and only when the first placed pin is
                    ' electrical.
                    If AVersion <> PrilaRo.AllegroVersion.Undefined And FirstPass = True And
                       aPin.PinType = XCAMDLL.XCAMPinType.Electrical Then
                        ' These zero offsets are also skipped when the configured version is
                        ' Undefined.
                        AddCommandMiniOffsetX(0)
                        AddCommandMiniOffsetY(0)
                        NeedToSwitchToPCBWindow = True
                    End If
                    ' Returns to the PCB window before the pick whenever the mini form was opened or
                    ' a form value was set for this pin.
                    If NeedToSwitchToPCBWindow = True Then
                        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.PCB)
                        NeedToSwitchToPCBWindow = False
                    End If

                    ' Every placed pin is picked at its own X and Y, whether or not any setting
                    ' changed.
                    AddCommandPick(aPin.X, aPin.Y)
                    FirstPass = False
                End If
            Next aPin
            ' Done and the blank line follow only if some pin was placed; the heading above is
            ' written whenever Pins is not Nothing.
            If FirstPass = False Then
                AddCommandDone(AllegroFunctions.AllegroEditorType.None)
                AddCommandBlankLine()
            End If
        End If
    End Sub

    Private Sub BuildDraScriptFile(ByVal xLandPattern As XCAMDLL.XCAMLandPattern, ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig)
        Dim Name As String

        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.PCB)
        AddCommandNew()
        ' The drawing name is the land pattern name plus .dra, cased as a whole: "Sot23" with
        ' UpperCase gives "SOT23.DRA", otherwise "sot23.dra".
        Name = xLandPattern.Name & ".dra"
        If aOutputConfig.UpperCase = True Then
            AddCommandNewDrawFillin(Name.ToUpper, AllegroFunctions.AllegroFileType.PackageSymbol)
        Else
            AddCommandNewDrawFillin(Name.ToLower, AllegroFunctions.AllegroFileType.PackageSymbol)
        End If
        BuildDraScriptFileUIElements()
        AllegroFunctions.BuildScriptFileParameters(xLandPattern.Extents, Me, aOutputConfig, _
                                                  AllegroFunctions.AllegroFileType.PackageSymbol, xLandPattern.StoreUnits)
        DefineSubclasses(Me, aOutputConfig)
        AddCommandBlankLine()
        BuildDraScriptFilePins(aOutputConfig)
        BuildDraScriptFileGraphics(xLandPattern, aOutputConfig)
        BuildDraScriptFileAttributes(xLandPattern, aOutputConfig)
        BuildDraScriptFileLabels(xLandPattern, aOutputConfig)
        AddCommandSave()
        AddCommandExit()

    End Sub

    ''' <summary>
    ''' Creates a device file named after the land pattern, imports the pattern into it and appends
    ''' it to the shared list, creating the list when Nothing; ImportCount rises by one per call,
    ''' and both reach the caller through ByRef.
    ''' </summary>
    Private Sub BuildDeviceFile(ByVal xLandPattern As XCAMDLL.XCAMLandPattern, ByRef DeviceFiles As List(Of AllegroDeviceFile), _
        ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig, ByRef ImportCount As Integer)
        Dim aDeviceFile As AllegroDeviceFile

        aDeviceFile = New AllegroDeviceFile(aOutputConfig.LibraryDirectory, xLandPattern.Name, aOutputConfig)
        aDeviceFile.Import(xLandPattern, aOutputConfig)

        ' Add device file to global list.
        If DeviceFiles Is Nothing Then DeviceFiles = New List(Of AllegroDeviceFile)
        DeviceFiles.Add(aDeviceFile)
        ImportCount = ImportCount + 1
    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Padstacks, ShapeSymbols and DeviceFiles are shared across parts, so padstacks built for
    ''' earlier parts are reused here when equal.
    ''' </summary>
    Public Overloads Sub Import(ByVal xLandPattern As XCAMDLL.XCAMLandPattern, ByRef Padstacks As List(Of AllegroPadstack), _
        ByRef ShapeSymbols As List(Of AllegroShapeSymbol), ByRef DeviceFiles As List(Of AllegroDeviceFile), _
        ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig, ByRef ImportCount As Integer)

        BuildDeviceFile(xLandPattern, DeviceFiles, aOutputConfig, ImportCount)

        BuildPins(xLandPattern, Padstacks, ShapeSymbols, aOutputConfig)
        BuildDraScriptFile(xLandPattern, aOutputConfig)
    End Sub

#End Region

#Region " Constructor "

    Public Sub New(ByVal LibraryDirectory As String, ByVal Name As String, ByVal ScriptFileType As AllegroFunctions.AllegroScriptFileType, _
            ByVal aConfig As ConfigDLL.AllegroOutputConfig)
        MyBase.New(LibraryDirectory, Name, ScriptFileType, aConfig)
    End Sub

#End Region


End Class
