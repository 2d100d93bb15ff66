' Builds a padstack-editor script from translated padstack data. Import fills the units, padstack
' type, hole and pads from an XCAM padstack and its pin's artwork. It then reorders the pads by a
' fixed layer list and, for non-plated holes, rewrites them around the largest antipad. Build
' later writes the editor commands through the inherited AddCommand methods, so Import has to run
' first for Build to have data to write. Option Compare Text makes every string "=" here,
' including all layer-name tests, case-insensitive.
Option Compare Text
Imports PrilaRo
Imports GeomDLL
Imports XCAMDLL
Imports ConfigDLL
Imports AllegroFunctions

Public Class AllegroPadstack
    Inherits AllegroScriptFile

    Private _PadstackUnits As Units
    Private _PadstackType As AllegroPadstackType
    Private _Hole As AllegroHole
    ''' <summary>
    ''' Stays Nothing until the first pad is added; Build, ReorderPads and the equality operator all
    ''' treat Nothing as "no pads".
    ''' </summary>
    Private _Pads As System.Collections.Generic.List(Of AllegroPad)
    ''' <summary>
    ''' Created lazily by the artwork Add overloads; Build does not read it.
    ''' </summary>
    Private _AssociatedArtwork As List(Of XCAMArtwork)

    Public Property PadstackUnits() As Units
        Get
            Return _PadstackUnits
        End Get
        Set(ByVal value As Units)
            _PadstackUnits = value
        End Set
    End Property

    Public Property PadstackType() As AllegroPadstackType
        Get
            Return _PadstackType
        End Get
        Set(ByVal value As AllegroPadstackType)
            _PadstackType = value
        End Set
    End Property

    Public Property Hole() As AllegroHole
        Get
            Return _Hole
        End Get
        Set(ByVal value As AllegroHole)
            _Hole = value
        End Set
    End Property

    Public Property Pads() As System.Collections.Generic.List(Of AllegroPad)
        Get
            Return _Pads
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of AllegroPad))
            _Pads = value
        End Set
    End Property

    Public Property AssociatedArtwork() As List(Of XCAMArtwork)
        Get
            Return _AssociatedArtwork
        End Get
        Set(ByVal value As List(Of XCAMArtwork))
            _AssociatedArtwork = value
        End Set
    End Property

    ''' <summary>
    ''' Creates the list on first use so callers never need to initialise it.
    ''' </summary>
    Public Sub Add(ByVal Artwork As XCAMArtwork)
        If AssociatedArtwork Is Nothing Then
            AssociatedArtwork = New System.Collections.Generic.List(Of XCAMArtwork)
        End If
        AssociatedArtwork.Add(Artwork)
    End Sub

    ''' <summary>
    ''' A Nothing list is ignored; each element goes through the single-artwork Add, so the list is
    ''' still created on demand.
    ''' </summary>
    Public Sub Add(ByVal Artworks As System.Collections.Generic.List(Of XCAMArtwork))
        If Not Artworks Is Nothing Then
            For Each aArtwork As XCAMArtwork In Artworks
                Add(aArtwork)
            Next aArtwork
        End If
    End Sub

    ''' <summary>
    ''' Same lazy creation as the artwork overload, so Pads is never an empty list created here.
    ''' </summary>
    Public Sub Add(ByVal Pad As AllegroPad)
        If Pads Is Nothing Then
            Pads = New System.Collections.Generic.List(Of AllegroPad)
        End If
        Pads.Add(Pad)
    End Sub

    ''' <summary>
    ''' Emits commands in the order the editor expects: set the window, start a new padstack, give
    ''' the name in the case the config asks for, set units and decimal places, declare the padstack
    ''' type, then hole, pads and the closing check/save/exit.
    ''' </summary>
    Public Sub Build(ByVal aOutputConfig As AllegroOutputConfig)
        Dim VersionNumber As Integer = aOutputConfig.Version
        AddCommandPadEditSetWindow()
        AddCommandBlankLine()
        AddCommandPseNew()
        If aOutputConfig.UpperCase Then
            AddCommandFillin(Name.ToUpper)
        Else
            AddCommandFillin(Name.ToLower)
        End If
        AddCommandUnits(AllegroEditorType.PadstackEditor, AllegroFileType.Padstack, PadstackUnits)
        ' The extra Yes fill-in is written only when the version is none of the six listed and the
        ' units are not None.
        If VersionNumber <> AllegroVersion.Allegro15_2 And VersionNumber <> AllegroVersion.Allegro16_0 And VersionNumber <> AllegroVersion.Allegro16_2 And VersionNumber <> AllegroVersion.Allegro16_3 And VersionNumber <> AllegroVersion.Allegro16_5 And VersionNumber <> AllegroVersion.Allegro16_01 And PadstackUnits <> Units.None And PadstackUnits <> Units.None Then
            AddCommandFillin(AllegroYN.Yes)
        End If
        AddCommandPadEditDecimalPlaces(PadstackUnits)
        AddCommandPadEditInnerLayerType(AllegroInnerLayerType.OptionalLayer)
        ' Only a Through padstack writes its own type and then builds the hole; any other type is
        ' written as a single pad with no hole commands, even if Hole is set.
        If PadstackType = AllegroPadstackType.Through Then
            AddCommandPadEditPadstackType(PadstackType)
            AddCommandBlankLine()
            If Not Hole Is Nothing Then
                Hole.Build(Me)
            End If
        Else
            AddCommandPadEditPadstackType(AllegroPadstackType.SinglePad)
        End If
        AddCommandBlankLine()
        ' The Layers form is opened once, and each pad then writes its own layer commands using
        ' the padstack's units.
        If Not Pads Is Nothing Then
            AddCommandComment("Pads")
            AddCommandSetWindow(AllegroWindowType.FormPadEdit)
            AddCommandPadEditChangeForm(AllegroFormType.Layers)
            AddCommandBlankLine()
            For Each aPad As AllegroPad In Pads
                aPad.Build(Me, PadstackUnits)
            Next aPad
        End If
        ' With no hole or a plated hole the script simply checks, saves and exits. For a
        ' non-plated hole it closes the text window after the check and again after the save,
        ' answers "yes", and returns to the pad form before exiting.
        If Hole Is Nothing Then
            AddCommandPseCheck()
            AddCommandPseSave()
            AddCommandPseExit()
        ElseIf Hole.Plated = AllegroPlatingType.Plated Then
            AddCommandPseCheck()
            AddCommandPseSave()
            AddCommandPseExit()
        ElseIf Hole.Plated = AllegroPlatingType.Non_Plated Then
            AddCommandPseCheck()
            AddCommandSetWindow(AllegroWindowType.Text)
            AddCommandClose()
            AddCommandSetWindow(AllegroWindowType.FormPadEdit)
            AddCommandPseSave()
            AddCommandSetWindow(AllegroWindowType.Text)
            AddCommandClose()
            AddCommandFillin("yes")
            AddCommandSetWindow(AllegroWindowType.FormPadEdit)
            AddCommandPseExit()
        End If
        AddCommandBlankLine()
    End Sub

    ''' <summary>
    ''' Collects the artworks whose Layer matches, comparing without regard to case. It returns
    ''' Nothing rather than an empty list when nothing matches, so callers test for Nothing. Only
    ''' circle, line, poly, rectangle and square artworks are considered; other types such as holes
    ''' and text never match. Each case casts to its concrete type only to read Layer.
    ''' </summary>
    Private Function FindArtworks(ByVal Artworks As System.Collections.Generic.List(Of XCAMArtwork), ByVal Layer As String) As System.Collections.Generic.List(Of XCAMArtwork)
        Dim Found As System.Collections.Generic.List(Of XCAMArtwork) = Nothing
        If Not Artworks Is Nothing Then
            For Each aArtwork As XCAMArtwork In Artworks
                Select Case aArtwork.Type
                    Case XCAMArtworkType.Circle
                        Dim xArtwork As XCAMCircleArtwork = aArtwork
                        If xArtwork.Layer = Layer Then
                            If Found Is Nothing Then
                                Found = New System.Collections.Generic.List(Of XCAMArtwork)
                            End If
                            Found.Add(xArtwork)
                        End If
                    Case XCAMArtworkType.Line
                        Dim xArtwork As XCAMLineArtwork = aArtwork
                        If xArtwork.Layer = Layer Then
                            If Found Is Nothing Then
                                Found = New System.Collections.Generic.List(Of XCAMArtwork)
                            End If
                            Found.Add(xArtwork)
                        End If
                    Case XCAMArtworkType.Poly
                        Dim xArtwork As XCAMPolyArtwork = aArtwork
                        If xArtwork.Layer = Layer Then
                            If Found Is Nothing Then
                                Found = New System.Collections.Generic.List(Of XCAMArtwork)
                            End If
                            Found.Add(xArtwork)
                        End If
                    Case XCAMArtworkType.Rectangle
                        Dim xArtwork As XCAMRectangleArtwork = aArtwork
                        If xArtwork.Layer = Layer Then
                            If Found Is Nothing Then
                                Found = New System.Collections.Generic.List(Of XCAMArtwork)
                            End If
                            Found.Add(xArtwork)
                        End If
                    Case XCAMArtworkType.Square
                        Dim xArtwork As XCAMSquareArtwork = aArtwork
                        If xArtwork.Layer = Layer Then
                            If Found Is Nothing Then
                                Found = New System.Collections.Generic.List(Of XCAMArtwork)
                            End If
                            Found.Add(xArtwork)
                        End If
                End Select
            Next aArtwork
        End If
        Return Found
    End Function

    ''' <summary>
    ''' A linear search that stops at the first match; a Nothing list means no layer has been
    ''' handled yet and gives False.
    ''' </summary>
    Public Function CheckIfLayerHandled(ByVal LayersHandled As System.Collections.Generic.List(Of String), ByVal LayerName As String) As Boolean
        Dim Handled As Boolean = False
        If Not LayersHandled Is Nothing Then
            Dim Index As Integer = 0
            Do While Index < LayersHandled.Count And Not Handled
                Dim aLayerHandled As String = LayersHandled.Item(Index)
                If aLayerHandled = LayerName Then
                    Handled = True
                End If
                Index += 1
            Loop
        End If
        Return Handled
    End Function

    ''' <summary>
    ''' A pad on the inner or bottom layers turns the padstack into a through padstack. This never
    ''' sets it back to single pad, so the result depends on whether any pad so far was on those
    ''' layers.
    ''' </summary>
    Private Sub SetPadstackType(ByVal aPad As AllegroPad)
        If aPad.Layer = "INNER LAYERS" Then
            PadstackType = AllegroPadstackType.Through
        ElseIf aPad.Layer = "BOTTOM" Then
            PadstackType = AllegroPadstackType.Through
        End If
    End Sub

    ''' <summary>
    ''' Returns the pads on one layer in their existing order, or Nothing if there are none.
    ''' </summary>
    Private Function FindPads(ByVal Layer As String) As System.Collections.Generic.List(Of AllegroPad)
        Dim Found As System.Collections.Generic.List(Of AllegroPad) = Nothing
        If Not Pads Is Nothing Then
            For Each aPad As AllegroPad In Pads
                If aPad.Layer = Layer Then
                    If Found Is Nothing Then Found = New System.Collections.Generic.List(Of AllegroPad)
                    Found.Add(aPad)
                End If
            Next aPad
        End If
        Return Found
    End Function

    ''' <summary>
    ''' Rebuilds Pads in the fixed layer order below, keeping the original order within each layer.
    ''' Pads on layers not in the list are dropped, and if none match, Pads becomes Nothing.
    ''' Example: pads on BOTTOM, KEEPOUT ALL LAYERS and TOP become TOP then BOTTOM, and the keepout
    ''' pad is removed.
    ''' </summary>
    Private Sub ReorderPads()
        Dim LayerOrder() As String = {"TOP", "INNER LAYERS", "BOTTOM", "DOCUMENTATION", "SOLDERMASK TOP", "SOLDERMASK BOTTOM", "PASTEMASK TOP", "PASTEMASK BOTTOM", "ASSEMBLY TOP", "ASSEMBLY BOTTOM"}
        Dim aPads As System.Collections.Generic.List(Of AllegroPad) = Nothing
        For Each aLayer As String In LayerOrder
            Dim Found As System.Collections.Generic.List(Of AllegroPad) = FindPads(aLayer)
            If Not Found Is Nothing Then
                For Each aPad As AllegroPad In Found
                    If aPads Is Nothing Then aPads = New System.Collections.Generic.List(Of AllegroPad)
                    aPads.Add(aPad)
                Next aPad
            End If
        Next aLayer
        Me.Pads = aPads
    End Sub

    ''' <summary>
    ''' Picks the antipad with the greatest Width; on a tie the earlier pad's antipad is kept.
    ''' Returns Nothing when no pad has an antipad.
    ''' </summary>
    Public Function DetermineLargestAntipad() As AllegroThermAnti
        Dim LargeAntipad As AllegroThermAnti = Nothing
        If Not Pads Is Nothing Then
            For Each aPad As AllegroPad In Pads
                If Not aPad.Antipad Is Nothing Then
                    If LargeAntipad Is Nothing Then
                        LargeAntipad = aPad.Antipad
                    ElseIf aPad.Antipad.Width > LargeAntipad.Width Then
                        LargeAntipad = aPad.Antipad
                    End If
                End If
            Next aPad
        End If
        Return LargeAntipad
    End Function

    ''' <summary>
    ''' Only pads that already have an antipad are changed. On TOP, INNER LAYERS and BOTTOM the pad
    ''' shape is removed, its width is zeroed, its thermal is cleared and the largest antipad object
    ''' is shared. Soldermask and assembly pads take that antipad's width. Example: antipads of
    ''' widths 40 and 60 leave every copper pad with the 60 antipad and every soldermask/assembly
    ''' pad 60 wide. Pads is not checked for Nothing here because a non-Nothing antipad implies pads
    ''' exist.
    ''' </summary>
    Public Sub AdjustPadsForNonPlatedHole()
        Dim LargeAntipad As AllegroThermAnti = DetermineLargestAntipad()
        If Not LargeAntipad Is Nothing Then
            For Each aPad As AllegroPad In Pads
                If Not aPad.Antipad Is Nothing Then
                    If aPad.Layer = "TOP" Or aPad.Layer = "INNER LAYERS" Or aPad.Layer = "BOTTOM" Then
                        aPad.GeometryType = AllegroGeometryType.None
                        aPad.Width = 0
                        aPad.Thermal = Nothing
                        aPad.Antipad = LargeAntipad
                    ElseIf aPad.Layer = "SOLDERMASK TOP" Or aPad.Layer = "SOLDERMASK BOTTOM" Or aPad.Layer = "ASSEMBLY TOP" Or aPad.Layer = "ASSEMBLY BOTTOM" Then
                        aPad.Width = LargeAntipad.Width
                    End If
                End If
            Next aPad
        End If
    End Sub

    ''' <summary>
    ''' Starts as a single pad and becomes through only when the source hole has a primitive. Pads
    ''' are built from the source pads first, then from leftover pin artwork. They are reordered
    ''' last, and the non-plated adjustment runs after that, so it sees the final pad set.
    ''' </summary>
    Public Sub Import(ByVal xPadstack As XCAMPadstack, ByVal xPin As XCAMPin, ByRef ShapeSymbols As List(Of AllegroShapeSymbol), ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig)
        Dim xArtworks As System.Collections.Generic.List(Of XCAMArtwork) = Nothing
        PadstackUnits = aOutputConfig.OutputUnits
        PadstackType = AllegroPadstackType.SinglePad
        If Not xPadstack.Hole Is Nothing Then
            If Not xPadstack.Hole.Primitive Is Nothing Then
                Hole = New AllegroHole
                Hole.Import(xPadstack.Hole)
                PadstackType = AllegroPadstackType.Through
            End If
        End If
        If Not xPadstack.Pads Is Nothing Then
            Dim LayersHandled As System.Collections.Generic.List(Of String) = Nothing
            For Each xPad As XCAMPad In xPadstack.Pads
                Dim xLayer As String = xPad.Layer
                If Not xPin.Artworks Is Nothing Then
                    xArtworks = FindArtworks(xPin.Artworks, xLayer)
                End If
                Dim aPad As New AllegroPad
                ' FindArtworks never returns an empty list, so Count <> 1 here means two or more
                ' artworks share the layer. In that case, or on any keepout layer, the pad is
                ' imported without artwork.
                If Not xArtworks Is Nothing AndAlso (xArtworks.Count <> 1 Or xLayer = "KEEPOUT ALL LAYERS" Or xLayer = "KEEPOUT TOP SIDE" Or xLayer = "KEEPOUT OPP SIDE") Then
                    aPad.Import(xPad, Nothing, ShapeSymbols, aOutputConfig)
                    SetPadstackType(aPad)
                    Add(aPad)
                Else
                    ' With exactly one artwork on a top or bottom copper, soldermask or pastemask
                    ' layer, a plain pad is added first and then a second pad carrying the
                    ' artwork. On other layers only the artwork-carrying pad is added, and it gets
                    ' Nothing when no artwork matched.
                    If (xPad.Layer = "TOP" Or xPad.Layer = "SOLDERMASK TOP" Or xPad.Layer = "PASTEMASK TOP" Or xPad.Layer = "BOTTOM" Or xPad.Layer = "SOLDERMASK BOTTOM" Or xPad.Layer = "PASTEMASK BOTTOM") And Not xArtworks Is Nothing Then
                        aPad.Import(xPad, Nothing, ShapeSymbols, aOutputConfig)
                        SetPadstackType(aPad)
                        Add(aPad)
                    End If
                    aPad = New AllegroPad
                    aPad.Import(xPad, xArtworks, ShapeSymbols, aOutputConfig)
                    SetPadstackType(aPad)
                    Add(aPad)
                End If
                ' Records each source pad's layer once so the artwork pass below does not create a
                ' second pad for it.
                If Not CheckIfLayerHandled(LayersHandled, xLayer) Then
                    If LayersHandled Is Nothing Then LayersHandled = New System.Collections.Generic.List(Of String)
                    LayersHandled.Add(xLayer)
                End If
            Next xPad
            ' Pin artwork on layers no source pad covered becomes a pad of its own, but only when
            ' it is the single artwork on that layer and the layer is not a keepout. Hole and text
            ' artwork is skipped. These pads do not go through SetPadstackType.
            If Not xPin.Artworks Is Nothing Then
                For Each aArtwork As XCAMArtwork In xPin.Artworks
                    If aArtwork.Type <> XCAMArtworkType.Hole And aArtwork.Type <> XCAMArtworkType.Text Then
                        Dim xLayer As String = aArtwork.DetermineLayer
                        If Not CheckIfLayerHandled(LayersHandled, xLayer) Then
                            xArtworks = FindArtworks(xPin.Artworks, xLayer)
                            If xArtworks.Count = 1 And xLayer <> "KEEPOUT ALL LAYERS" And xLayer <> "KEEPOUT TOP SIDE" And xLayer <> "KEEPOUT OPP SIDE" Then
                                Dim aPad As New AllegroPad
                                aPad.Import(Nothing, xArtworks, ShapeSymbols, aOutputConfig)
                                Add(aPad)
                                If LayersHandled Is Nothing Then LayersHandled = New System.Collections.Generic.List(Of String)
                                LayersHandled.Add(xLayer)
                            End If
                        End If
                    End If
                Next aArtwork
            End If
            ' The reordering and the non-plated adjustment run only when the source padstack has
            ' pads. The adjustment is skipped when there is no hole.
            ReorderPads()
            If Not xPadstack.Hole Is Nothing Then
                If Not xPadstack.Hole.Plated Then
                    AdjustPadsForNonPlatedHole()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Two Nothing padstacks are equal, and a Nothing compared with a non-Nothing one is unequal.
    ''' Otherwise units, type, hole presence, the hole itself (through AllegroHole's own operator)
    ''' and then the pads are compared. Pads are compared pairwise by index, so the same pads in a
    ''' different order make the padstacks unequal.
    ''' </summary>
    Public Shared Operator =(ByVal aPadstack As AllegroPadstack, ByVal bPadstack As AllegroPadstack) As Boolean
        If aPadstack Is Nothing And bPadstack Is Nothing Then Return True
        If (aPadstack Is Nothing And Not bPadstack Is Nothing) Or (Not aPadstack Is Nothing And bPadstack Is Nothing) Then Return False
        If aPadstack.PadstackUnits <> bPadstack.PadstackUnits Then Return False
        If aPadstack.PadstackType <> bPadstack.PadstackType Then Return False
        If aPadstack.Hole Is Nothing And Not bPadstack.Hole Is Nothing Then Return False
        If Not aPadstack.Hole Is Nothing And bPadstack.Hole Is Nothing Then Return False
        If aPadstack.Hole <> bPadstack.Hole Then Return False
        If (aPadstack.Pads Is Nothing And Not bPadstack.Pads Is Nothing) Or (Not aPadstack.Pads Is Nothing And bPadstack.Pads Is Nothing) Then Return False
        If aPadstack.Pads Is Nothing And bPadstack.Pads Is Nothing Then Return True
        If aPadstack.Pads.Count <> bPadstack.Pads.Count Then Return False
        Dim Index As Integer = 0
        Dim Equal As Boolean = True
        Do While Index < aPadstack.Pads.Count And Equal
            If aPadstack.Pads.Item(Index) <> bPadstack.Pads.Item(Index) Then
                Equal = False
            End If
            Index += 1
        Loop
        Return Equal
    End Operator

    ''' <summary>
    ''' Defined as the negation of "=", so both operators always agree.
    ''' </summary>
    Public Shared Operator <>(ByVal aPadstack As AllegroPadstack, ByVal bPadstack As AllegroPadstack) As Boolean
        If aPadstack = bPadstack Then
            Return False
        Else
            Return True
        End If
    End Operator

    ''' <summary>
    ''' All construction is passed to the script-file base; units, type, hole and pads stay unset
    ''' until Import or the property setters fill them.
    ''' </summary>
    Public Sub New(ByVal LibraryDirectory As String, ByVal Name As String, ByVal ScriptFileType As AllegroScriptFileType, ByVal aConfig As AllegroOutputConfig)
        MyBase.New(LibraryDirectory, Name, ScriptFileType, aConfig)
    End Sub

End Class
