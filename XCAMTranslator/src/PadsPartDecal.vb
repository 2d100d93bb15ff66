' Holds one PADS part decal, with its pieces, pins, padstacks, texts, labels and library
' attributes, and moves it between four forms: PADS ASCII or library text read through a
' PCBParser, the same text written to a StreamWriter, XCAM artwork turned into pieces and labels,
' and the flat parallel arrays of a PartData record. Read parses a header whose counts drive the
' per-section loops, and Write emits the header and the sections in the same order. Before
' writing, Write runs HandleInvalidPads, which may unroll the padstacks into one entry per pin and
' add pieces. Pieces tied to a pin (copper and tag types) use separate AC arrays in PartData;
' padstack pin numbers are one-based, while a piece's ACPin is stored zero-based. Padstack
' searches pass their key to List.Find through the shared PadstackNumberFind field, and Option
' Compare Text makes = and Select Case string tests case-insensitive but leaves String.StartsWith
' case-sensitive.
Option Compare Text
Option Explicit On
Imports PrilaRo
Imports XCAMDLL
Imports Geometry


''' <summary>
''' Represents a Decal defined in a Pads Partfile or Library File.
''' </summary>
Public Class PadsPartDecal
    Inherits PCBAtom
    Private ppd_Name As String
    ''' <summary>
    ''' Units.None here means the header carried no unit letter; the Units getter then reports
    ''' ReadUnits instead, so writers still get a unit.
    ''' </summary>
    Private ppd_Units As Units
    Private ppd_X As Double
    Private ppd_Y As Double
    ''' <summary>
    ''' Header counts parsed by the two header readers. They only decide how many records Read
    ''' consumes and are not updated by Add, which is why both header writers count the lists
    ''' instead of using these fields.
    ''' </summary>
    Private ppd_nText As Integer
    Private ppd_nPieces As Integer
    Private ppd_nAttributes As Integer
    Private ppd_nPins As Integer
    Private ppd_nPadstacks As Integer
    Private ppd_nLabels As Integer
    ''' <summary>
    ''' Set from the library header flag (only the value 1 turns it on) or from PartData's
    ''' int_extendedlayers. It is passed to PadsFunctions.MapPieceLayer during artwork import and
    ''' written back as the trailing library header flag.
    ''' </summary>
    Private ppd_ExtendedLayers As Boolean
    ''' <summary>
    ''' Each list stays Nothing until the first Add of its kind. The Num_* helpers report 0 for a
    ''' list that was never created, and most methods below test for Nothing before walking a list.
    ''' </summary>
    Private ppd_Attributes As List(Of PadsAttribute)
    Private ppd_Pieces As List(Of PadsPiece)
    Private ppd_Pins As List(Of PadsPin)
    Private ppd_Padstacks As List(Of PadsPadstack)
    Private ppd_Texts As List(Of PadsText)
    Private ppd_Labels As List(Of PadsLabel)
    ''' <summary>
    ''' Selects the library or ASCII layout in Read and Write. It also picks the version-specific
    ''' rules for corner radii, label font faces and the extended-layer flag.
    ''' </summary>
    Private ppd_Version As PadsVersion
    ''' <summary>
    ''' Search key read by PadstackMatch. List.Find's predicate cannot take an extra argument, so
    ''' callers store the wanted pin number here just before each Find, and the value remains after
    ''' the search.
    ''' </summary>
    Private PadstackNumberFind As Integer = 0

    Public Property Name() As String
        Get
            Return Me.ppd_Name
        End Get
        Set(ByVal Value As String)
            Me.ppd_Name = Value
        End Set
    End Property
    Public Property Units() As Units
        Get
            If ppd_Units <> Units.None Then
                Return ppd_Units
            Else
                Return Me.ReadUnits
            End If
        End Get
        Set(ByVal Value As Units)
            Me.ppd_Units = Value
        End Set
    End Property
    Public Property X() As Double
        Get
            Return Me.ppd_X
        End Get
        Set(ByVal Value As Double)
            Me.ppd_X = Value
        End Set
    End Property
    Public Property Y() As Double
        Get
            Return Me.ppd_Y
        End Get
        Set(ByVal Value As Double)
            Me.ppd_Y = Value
        End Set
    End Property

    Public Property Attributes() As List(Of PadsAttribute)
        Get
            Return ppd_Attributes
        End Get
        Set(ByVal Value As List(Of PadsAttribute))
            Me.ppd_Attributes = Value
        End Set
    End Property
    Public Property Pieces() As List(Of PadsPiece)
        Get
            Return Me.ppd_Pieces
        End Get
        Set(ByVal Value As List(Of PadsPiece))
            Me.ppd_Pieces = Value
        End Set
    End Property
    Public Property Pins() As List(Of PadsPin)
        Get
            Return Me.ppd_Pins
        End Get
        Set(ByVal Value As List(Of PadsPin))
            Me.ppd_Pins = Value
        End Set
    End Property
    Public Property Padstacks() As List(Of PadsPadstack)
        Get
            Return Me.ppd_Padstacks
        End Get
        Set(ByVal Value As List(Of PadsPadstack))
            Me.ppd_Padstacks = Value
        End Set
    End Property
    Public Property Texts() As List(Of PadsText)
        Get
            Return Me.ppd_Texts
        End Get
        Set(ByVal Value As List(Of PadsText))
            Me.ppd_Texts = Value
        End Set
    End Property
    Public Property Labels() As List(Of PadsLabel)
        Get
            Return Me.ppd_Labels
        End Get
        Set(ByVal Value As List(Of PadsLabel))
            Me.ppd_Labels = Value
        End Set
    End Property
    Public Property Version() As PadsVersion
        Get
            Return ppd_Version
        End Get
        Set(ByVal Value As PadsVersion)
            Me.ppd_Version = Value
        End Set
    End Property
    Public Property ExtendedLayers() As Boolean
        Get
            Return Me.ppd_ExtendedLayers
        End Get
        Set(ByVal Value As Boolean)
            Me.ppd_ExtendedLayers = Value
        End Set
    End Property


    ''' <summary>
    ''' The count helpers treat a list that was never created as empty. The header writers rely on
    ''' this to emit 0 for a missing section instead of dereferencing Nothing.
    ''' </summary>
    Public Function Num_Attributes() As Integer
        Num_Attributes = 0
        If Not Me.Attributes Is Nothing Then Num_Attributes = Me.Attributes.Count
    End Function
    Public Function Num_Pieces() As Integer
        Num_Pieces = 0
        If Not Me.Pieces Is Nothing Then Num_Pieces = Me.Pieces.Count
    End Function
    Public Function Num_Terminals() As Integer
        Num_Terminals = 0
        If Not Me.Pins Is Nothing Then Num_Terminals = Me.Pins.Count
    End Function
    Public Function Num_Padstacks() As Integer
        Num_Padstacks = 0
        If Not Me.Padstacks Is Nothing Then Num_Padstacks = Padstacks.Count
    End Function
    Public Function Num_Texts() As Integer
        Num_Texts = 0
        If Not Me.Texts Is Nothing Then Num_Texts = Me.Texts.Count
    End Function
    Public Function Num_Labels() As Integer
        Num_Labels = 0
        If Not Me.Labels Is Nothing Then Num_Labels = Me.Labels.Count
    End Function
    ''' <summary>
    ''' Each Add overload creates its list on first use and then appends. Insertion order is kept,
    ''' and the writers later emit records in that same order.
    ''' </summary>
    Public Overloads Sub Add(ByVal Attribute As PadsAttribute)
        If Not Me.Attributes Is Nothing Then
            Me.Attributes.Add(Attribute)
        Else
            Me.Attributes = New List(Of PadsAttribute)
            Me.Attributes.Add(Attribute)
        End If
    End Sub
    Public Overloads Sub Add(ByVal Piece As PadsPiece)
        If Not Me.Pieces Is Nothing Then
            Me.Pieces.Add(Piece)
        Else
            Me.Pieces = New List(Of PadsPiece)
            Me.Pieces.Add(Piece)
        End If
    End Sub
    Public Overloads Sub Add(ByVal Pin As PadsPin)
        If Not Me.Pins Is Nothing Then
            Me.Pins.Add(Pin)
        Else
            Me.Pins = New List(Of PadsPin)
            Me.Pins.Add(Pin)
        End If
    End Sub
    Public Overloads Sub Add(ByVal Padstack As PadsPadstack)
        If Not Me.Padstacks Is Nothing Then
            Me.Padstacks.Add(Padstack)
        Else
            Me.Padstacks = New List(Of PadsPadstack)
            Me.Padstacks.Add(Padstack)
        End If
    End Sub
    Public Overloads Sub Add(ByVal Text As PadsText)
        If Not Me.Texts Is Nothing Then
            Me.Texts.Add(Text)
        Else
            Me.Texts = New List(Of PadsText)
            Me.Texts.Add(Text)
        End If
    End Sub
    Public Overloads Sub Add(ByVal Label As PadsLabel)
        If Not Me.Labels Is Nothing Then
            Me.Labels.Add(Label)
        Else
            Me.Labels = New List(Of PadsLabel)
            Me.Labels.Add(Label)
        End If
    End Sub

    ''' <summary>
    ''' Predicate for List.Find. It compares against the shared PadstackNumberFind field rather than
    ''' a parameter, so it is only meaningful right after that field has been set.
    ''' </summary>
    Private Function PadstackMatch(ByVal Padstack As PadsPadstack) As Boolean
        PadstackMatch = False
        If Padstack.PinNumber = PadstackNumberFind Then PadstackMatch = True
    End Function
    ''' <summary>
    ''' Looks first for the padstack of the given pin. If none matches, it searches again for pin
    ''' number 0, the entry UnrollPadstacks treats as the default template. For example, with
    ''' padstacks for pins 0 and 3, asking for 3 returns that entry and asking for 5 returns the
    ''' pin-0 entry. The result is Nothing when neither exists or when Padstacks is Nothing.
    ''' </summary>
    Public Function Find_Padstack(ByVal PinNumber As Integer) As PadsPadstack
        Find_Padstack = Nothing
        Dim Padstack As PadsPadstack = Nothing
        PadstackNumberFind = PinNumber
        If Not Me.Padstacks Is Nothing Then
            Padstack = Me.Padstacks.Find(AddressOf PadstackMatch)
            If Not Padstack Is Nothing Then
                Find_Padstack = Padstack
            Else
                ' The second Find reuses the same predicate, now with the key 0.
                PadstackNumberFind = 0
                Padstack = Me.Padstacks.Find(AddressOf PadstackMatch)
                Find_Padstack = Padstack
            End If
        End If
    End Function
    ''' <summary>
    ''' Reports only an exact match, with no fallback to pin 0. It leaves PadstackNumberFind set to
    ''' the requested pin.
    ''' </summary>
    Public Function Find_PadstackPinNumber(ByVal PinNumber As Integer) As Boolean
        Find_PadstackPinNumber = False
        If Not Me.Padstacks Is Nothing Then
            PadstackNumberFind = PinNumber
            Dim Padstack As PadsPadstack
            Padstack = Me.Padstacks.Find(AddressOf PadstackMatch)
            If Not Padstack Is Nothing Then
                Find_PadstackPinNumber = True
            End If
        End If
    End Function
    'See if any of the Pieces are defined as AC and they do not have a corresponding pad.
    Public Function CheckIfUnrollNecessary() As Boolean
        ' A piece's ACPin is zero-based, with -1 meaning no pin, while padstack pin numbers are
        ' one-based, hence the +1 below. A decal needs unrolling when a pin-tied piece has no
        ' padstack of its own. Example: ACPin 2 with padstacks for pins 0, 1 and 4 looks for pin
        ' 3, stops at 4, and since 4 ≠ 3 the result is True. When Padstacks is Nothing, nothing is
        ' flagged.
        CheckIfUnrollNecessary = False
        If Not Me.Pieces Is Nothing Then
            Dim i As Integer = 0
            ' The outer loop ends early as soon as one piece has been found to need unrolling.
            Do While i <> Me.Pieces.Count And CheckIfUnrollNecessary = False
                If Me.Pieces(i).ACPin <> -1 Then
                    Dim j As Integer = 0
                    If Not Me.Padstacks Is Nothing Then
                        Do While j < Me.Padstacks.Count
                            ' The scan stops at the first pin number that is at least the wanted
                            ' one. This is only a correct search when the padstacks are in
                            ' ascending pin order.
                            If Me.Padstacks(j).PinNumber >= Me.Pieces(i).ACPin + 1 Then
                                Exit Do
                            End If
                            j = j + 1
                        Loop
                        ' Both "ran past the end" and "stopped on a larger number" mean the pin
                        ' has no exact padstack.
                        If j = Me.Padstacks.Count OrElse Me.Padstacks(j).PinNumber <> Me.Pieces(i).ACPin + 1 Then
                            CheckIfUnrollNecessary = True
                        End If
                    End If
                End If
                i = i + 1
            Loop
        End If
    End Function
    ''' <summary>
    ''' Sets the decal's own Format first and then pushes the same format down to each piece, pin,
    ''' padstack, text and label that exists.
    ''' </summary>
    Public Overloads Sub SetFormat(ByVal PartTypeFormat As PCBFormat)
        Format = PartTypeFormat
        If Not Me.Pieces Is Nothing Then
            For Each Piece As PadsPiece In Pieces
                Piece.SetFormat(PartTypeFormat)
            Next
        End If
        If Not Me.Pins Is Nothing Then
            For Each Pin As PadsPin In Pins
                Pin.SetFormat(PartTypeFormat)
            Next
        End If
        If Not Me.Padstacks Is Nothing Then
            For Each PadStack As PadsPadstack In Padstacks
                PadStack.SetFormat(PartTypeFormat)
            Next
        End If
        If Not Me.Texts Is Nothing Then
            For Each Text As PadsText In Texts
                Text.SetFormat(PartTypeFormat)
            Next
        End If
        If Not Me.Labels Is Nothing Then
            For Each Label As PadsLabel In Labels
                Label.SetFormat(PartTypeFormat)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Returns an upper bound for ReDim, not a length. Export gives each piece a header slot, one
    ''' slot per element and one closure slot, so elements + 2. The last piece's closure slot is
    ''' never written, and ReDim takes an upper bound, which together account for the -2. Example:
    ''' pieces with 4 and 2 elements give 6 + 4 - 2 = 8, so the arrays are 0..8. Export then writes
    ''' header 0, elements 1–4, skips 5, writes header 6 and elements 7–8.
    ''' </summary>
    Private Function CalculatePieceArrayNumber() As Integer
        'Account for the closure data that pads does not put into the pieces.
        Dim ArrayNumber As Integer = 0
        If Not Pieces Is Nothing Then
            For Each Piece As PadsPiece In Pieces
                ' Copper and tag pieces are left out because Export writes them to the AC arrays.
                ' CalculateACPieceArrayNumber counts exactly those pieces.
                If Piece.Type <> PadsPieceType.Copcls And Piece.Type <> PadsPieceType.Copopn And Piece.Type <> PadsPieceType.Copcir And Piece.Type <> PadsPieceType.Tag Then
                    ArrayNumber = ArrayNumber + Piece.Num_Elements() + 2
                End If
            Next
            ' When no piece passes the filter, the result is -2.
            ArrayNumber = ArrayNumber - 2
        End If
        Return ArrayNumber
    End Function
    ''' <summary>
    ''' Uses the same header + elements + closure layout as CalculatePieceArrayNumber, applied only
    ''' to the copper and tag pieces that go to the AC arrays. Example: one Copcls piece with 5
    ''' elements gives 5 + 2 - 2 = 5, so the arrays are 0..5: header at 0 and elements at 1–5.
    ''' </summary>
    Private Function CalculateACPieceArrayNumber() As Integer
        'Account for the closure data that pads does not put into the pieces.
        Dim ArrayNumber As Integer = 0
        If Not Me.Pieces Is Nothing Then
            For Each Piece As PadsPiece In Pieces
                If Piece.Type = PadsPieceType.Copcls Or Piece.Type = PadsPieceType.Copopn Or Piece.Type = PadsPieceType.Copcir Or Piece.Type = PadsPieceType.Tag Then
                    ArrayNumber = ArrayNumber + Piece.Num_Elements() + 2
                End If
            Next
            ArrayNumber = ArrayNumber - 2
        End If
        Return ArrayNumber
    End Function
    ''' <summary>
    ''' Padstacks use the same header + lines + closure layout, with Num_Stacklines as the per-entry
    ''' count. Export later steps through this layout using the layer count each padstack writes at
    ''' its header.
    ''' </summary>
    Private Function CalculatePadArrayNumber() As Integer
        'Account for the closure data that pads does not put into the pieces.
        Dim ArrayNumber As Integer = 0
        If Not Padstacks Is Nothing Then
            For Each Padstack As PadsPadstack In Padstacks
                ArrayNumber = ArrayNumber + Padstack.Num_Stacklines + 2
            Next
        End If
        ArrayNumber = ArrayNumber - 2
        Return ArrayNumber
    End Function
    ''' <summary>
    ''' True when at least one piece is copper or tag. Export uses this to decide whether to
    ''' allocate the AC arrays, and these are the same four types its loop sends to those arrays.
    ''' </summary>
    Private Function Check_AC() As Boolean
        Check_AC = False
        If Not Pieces Is Nothing Then
            For Each Piece As PadsPiece In Pieces
                If Piece.Type = PadsPieceType.Copcls Or Piece.Type = PadsPieceType.Copopn Or Piece.Type = PadsPieceType.Copcir Or Piece.Type = PadsPieceType.Tag Then
                    Check_AC = True
                End If
            Next
        End If
    End Function
    ''' <summary>
    ''' True when any padstack has a nonzero SlotLength. Export copies the result into
    ''' pData.Slotted.
    ''' </summary>
    Private Function Slotted() As Boolean
        Slotted = False
        If Not Me.Padstacks Is Nothing Then
            Dim Padstack As PadsPadstack
            For Each Padstack In Padstacks
                If Padstack.SlotLength <> 0D Then
                    Slotted = True
                End If
            Next
        End If
    End Function
    ''' <summary>
    ''' Pin numbers are one-based and map straight to list positions, so pin 1 is Pins(0); this
    ''' relies on Pins being stored in pin order. A number outside 1..Count makes List.Item throw
    ''' ArgumentOutOfRangeException. The result is Nothing only when Pins itself is Nothing.
    ''' </summary>
    Public Function FindPin(ByVal PinNumber As Integer) As PadsPin
        FindPin = Nothing
        If Not Me.Pins Is Nothing Then Return Pins.Item(PinNumber - 1)
    End Function
    Private Overloads Function CheckIfInvalid(ByVal Padstack As PadsPadstack, ByVal MaxLength As Double, ByVal MaxWidth As Double, ByVal pVersion As PadsVersion) As Boolean
        'Xcam doesn't typically like PolyArtworks, Rectangles, or OvalArtworks that are larger in 
        'Width or Length than they are in Size. Also doesn't like Lines with Widths.
        'Therefore we will avoid Pads, w/ geometric padshapes that dont match the limitations of XCAM.
        Dim Stackline As PadsStackLine
        Dim i As Integer = 0
        CheckIfInvalid = False
        ' Checks the stacklines in order and returns at the first invalid one. A corner radius
        ' makes a stackline invalid unless the radius is 0, or exactly half the size, or the
        ' version is one of the six listed. Otherwise finger shapes fail when FingerLength exceeds
        ' MaxLength or Size exceeds MaxWidth, and squares fail when Size exceeds either limit.
        ' Example: MaxLength 2 and MaxWidth 1 make a RectFinger of length 1.5 and size 1.2
        ' invalid, because 1.2 > 1. Any other shape passes.
        Do While i < Padstack.StackLines.Count And CheckIfInvalid = False
            Stackline = Padstack.StackLines.Item(i)
            If Stackline.CornerRadius <> 0D And Stackline.CornerRadius <> Stackline.Size / 2D And _
            pVersion <> PadsVersion.PowerPCB_V2005_0 And pVersion <> PadsVersion.PowerPCB_V2005_2 And pVersion <> PadsVersion.PowerPCB_V2007_0 And _
            pVersion <> PadsVersion.PowerPCB_V9_0 And pVersion <> PadsVersion.PowerPCB_V9_1 And pVersion <> PadsVersion.PowerPCB_V9_2 Then
                CheckIfInvalid = True
            Else
                ' This branch is reached only when the corner-radius test did not already reject
                ' the stackline.
                If Stackline.Shape = PadsShapeType.RectFinger Or Stackline.Shape = PadsShapeType.OvalFinger Then
                    If Stackline.FingerLength > MaxLength Or Stackline.Size > MaxWidth Then
                        CheckIfInvalid = True
                    End If
                ElseIf Stackline.Shape = PadsShapeType.Square Then
                    If Stackline.Size > MaxLength Or Stackline.Size > MaxWidth Then CheckIfInvalid = True
                End If
            End If
            i = i + 1
        Loop
    End Function
    ''' <summary>
    ''' Returns True at the first padstack reported invalid. An empty list yields False.
    ''' </summary>
    Private Overloads Function CheckIfInvalid(ByVal Padstacks As List(Of PadsPadstack), ByVal MaxLength As Double, ByVal MaxWidth As Double, ByVal pVersion As PadsVersion) As Boolean
        Dim Padstack As PadsPadstack
        Dim i As Integer = 0
        CheckIfInvalid = False
        Do While i < Padstacks.Count And CheckIfInvalid = False
            Padstack = Padstacks(i)
            CheckIfInvalid = CheckIfInvalid(Padstack, MaxLength, MaxWidth, pVersion)
            i = i + 1
        Loop
    End Function
    ''' <summary>
    ''' Does nothing unless at least one padstack fails CheckIfInvalid. In that case all padstacks
    ''' are unrolled first. This drops the pin-0 default and gives each pin from 1 to Pins.Count its
    ''' own padstack entry, so FindPin can resolve every padstack's pin number. Each padstack that
    ''' is still invalid then receives its pin's coordinates and the decal's Pieces list.
    ''' </summary>
    Public Sub HandleInvalidPads(ByVal MaxLength As Double, ByVal MaxWidth As Double, ByVal pVersion As PadsVersion)
        Dim Pin As PadsPin
        If Not Me.Padstacks Is Nothing Then
            ' The list check runs before any change, so a decal whose pads all pass keeps its
            ' compact padstack list.
            If CheckIfInvalid(Me.Padstacks, MaxLength, MaxWidth, pVersion) Then
                UnrollPadstacks()
                Dim Padstack As PadsPadstack
                For Each Padstack In Padstacks
                    ' The pin is looked up for every padstack, including valid ones. This needs
                    ' Pins to hold at least as many entries as the highest unrolled pin number.
                    Pin = FindPin(Padstack.PinNumber)
                    If CheckIfInvalid(Padstack, MaxLength, MaxWidth, pVersion) Then
                        'If the corresponding Polygon is invalid then Create a Pad based upon our current Pad and add a Anchor Piece
                        'for that pad to the Pieces.
                        Padstack.HandleInvalidPads(Pin.X, Pin.Y, Me.Pieces, MaxLength, MaxWidth, pVersion)
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Lets each padstack prune against the decal's Pieces. Nothing happens when either list is
    ''' Nothing.
    ''' </summary>
    Public Sub RemoveOversizedPads()
        If Not Me.Padstacks Is Nothing Then
            Dim Padstack As PadsPadstack
            For Each Padstack In Padstacks
                If Not Me.Pieces Is Nothing Then Padstack.RemoveOversizedPads(Me.Pieces)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Maps artwork kind, fill, closure and layer to a PADS piece type. A layer name beginning with
    ''' "KEEPOUT" is tested first: polygons, rectangles and squares become Kptcls and circles become
    ''' Kptcir, whatever their fill. Otherwise circles split on fill into Copcir or Circle, and the
    ''' polygon kinds split on fill and closure: filled closed is Copcls, hollow closed is Closed,
    ''' hollow open is Open, filled open is Copopn. Lines map to Open. StartsWith is case-sensitive
    ''' despite Option Compare Text, so a layer named "keepout 1" takes the non-keepout branches.
    ''' </summary>
    Private Function DeterminePieceType(ByVal Filled As Boolean, ByVal Closed As Boolean, ByVal Type As XCAMArtworkType, ByVal Layer As String) As PadsPieceType
        Dim CurrentType As PadsPieceType
        If (Type = XCAMArtworkType.Poly Or Type = XCAMArtworkType.Rectangle Or Type = XCAMArtworkType.Square) And Layer.StartsWith("KEEPOUT") Then
            CurrentType = PadsPieceType.Kptcls
        ElseIf Type = XCAMArtworkType.Circle And Layer.StartsWith("KEEPOUT") Then
            CurrentType = PadsPieceType.Kptcir
        ElseIf Type = XCAMArtworkType.Circle And Filled = True And Not Layer.StartsWith("KEEPOUT") Then
            CurrentType = PadsPieceType.Copcir
        ElseIf Type = XCAMArtworkType.Circle And Filled = False And Not Layer.StartsWith("KEEPOUT") Then
            CurrentType = PadsPieceType.Circle
        ElseIf (Type = XCAMArtworkType.Rectangle Or Type = XCAMArtworkType.Square Or Type = XCAMArtworkType.Poly) And Filled = True And Closed = True And Not Layer.StartsWith("KEEPOUT") Then
            CurrentType = PadsPieceType.Copcls
        ElseIf (Type = XCAMArtworkType.Rectangle Or Type = XCAMArtworkType.Square Or Type = XCAMArtworkType.Poly) And Filled = False And Closed = True And Not Layer.StartsWith("KEEPOUT") Then
            CurrentType = PadsPieceType.Closed
        ElseIf (Type = XCAMArtworkType.Rectangle Or Type = XCAMArtworkType.Square Or Type = XCAMArtworkType.Poly) And Filled = False And Closed = False And Not Layer.StartsWith("KEEPOUT") Then
            CurrentType = PadsPieceType.Open
        ElseIf (Type = XCAMArtworkType.Rectangle Or Type = XCAMArtworkType.Square Or Type = XCAMArtworkType.Poly) And Filled = True And Closed = False And Not Layer.StartsWith("KEEPOUT") Then
            CurrentType = PadsPieceType.Copopn
        ElseIf (Type = XCAMArtworkType.Rectangle Or Type = XCAMArtworkType.Square Or Type = XCAMArtworkType.Poly) And Filled = False And Closed = True And Not Layer.StartsWith("KEEPOUT") Then
            CurrentType = PadsPieceType.Kptcls
        ElseIf Type = XCAMArtworkType.Line Then
            CurrentType = PadsPieceType.Open
        End If

        DeterminePieceType = CurrentType
    End Function
    ''' <summary>
    ''' Builds a label centered on the artwork's position, copying its rotation, height and width.
    ''' The layer goes through MapPieceLayer, and the text goes through FormatTextString for the
    ''' target version. The caller chooses Unknown2: 42 for the reference designator and 43 for the
    ''' part type in ImportTextArtwork.
    ''' </summary>
    Private Function BuildPadsLabel(ByVal TextArtwork As XCAMTextArtwork, ByVal Text As String, ByVal Unknown2 As Integer, ByVal PDFormat As PCBFormat, _
                                    ByVal Version As PadsVersion, ByVal ExportAscii As Boolean, ByVal ExtendedLayers As Boolean) As PadsLabel
        Dim Label As PadsLabel
        ' The label takes the decal's read, store and extract units, so its coordinates are read
        ' in the same unit system as the artwork.
        Label = New PadsLabel(PDFormat, ReadUnits, StoreUnits, ExtractUnits)
        Label.X = TextArtwork.X
        Label.Y = TextArtwork.Y
        Label.Rotation = TextArtwork.Rotation
        Label.Height = TextArtwork.Height
        Label.Width = TextArtwork.Width
        Label.Layer = PadsFunctions.MapPieceLayer(TextArtwork.Layer, ExtendedLayers)
        Label.Unknown1 = 17 'Undocumented Value.
        Label.Unknown2 = Unknown2
        Label.HorizJust = PadsHorizJust.Center
        Label.VertJust = PadsVertJust.Center
        Label.RightReading = PadsRightReading.Ortho
        Label.FontFace = Nothing
        ' A font face is set only for the eight listed versions, with one face string for ASCII
        ' output and another for library output. For all other versions FontFace stays Nothing.
        If ExportAscii = True Then
            If Version = PadsVersion.PowerPCB_V9_3 Or Version = PadsVersion.PowerPCB_V9_4 Or Version = PadsVersion.PowerPCB_V9_5 _
            Or Version = PadsVersion.PowerPCB_V2005_2 Or Version = PadsVersion.PowerPCB_V2007_0 Or Version = PadsVersion.PowerPCB_V9_0 _
            Or Version = PadsVersion.PowerPCB_V9_1 Or Version = PadsVersion.PowerPCB_V9_2 Then
                Label.FontFace = "Regular <Romansim Stroke Font>"
            End If
        Else
            If Version = PadsVersion.PowerPCB_V9_3 Or Version = PadsVersion.PowerPCB_V9_4 Or Version = PadsVersion.PowerPCB_V9_5 _
            Or Version = PadsVersion.PowerPCB_V2005_2 Or Version = PadsVersion.PowerPCB_V2007_0 Or Version = PadsVersion.PowerPCB_V9_0 _
            Or Version = PadsVersion.PowerPCB_V9_1 Or Version = PadsVersion.PowerPCB_V9_2 Then
                Label.FontFace = """Default Font"""
            End If
        End If

        ' The caller's placeholder text is formatted last, after the version and ASCII choice that
        ' govern it are known.
        Label.Text = PadsFunctions.FormatTextString(Text, Version, ExportAscii)
        Return Label
    End Function
    ''' <summary>
    ''' Turns an XCAM polygon into a piece of corner segments and arcs. Primitive coordinates are
    ''' offsets: each line's EndPointX/Y is added to the running point PointBuffer, which starts at
    ''' the artwork's X/Y. The piece type comes from fill, closure and layer. ACPin receives
    ''' whatever pin index the caller passes.
    ''' </summary>
    Private Function ImportPolyArtwork(ByVal PolyArtwork As XCAMPolyArtwork, ByVal Poly As XCAMPoly, ByVal PartDecalFormat As PCBFormat, ByVal ExtendedLayers As Boolean, Optional ByVal PinNumber As Integer = -1) As PadsPiece
        Dim Piece As PadsPiece
        Piece = New PadsPiece(PartDecalFormat, ReadUnits, StoreUnits, ExtractUnits)
        Piece.Type = DeterminePieceType(PolyArtwork.Filled, Poly.Closed, PolyArtwork.Type, PolyArtwork.Layer)
        Dim Segment As PadsSegment
        Dim PointBuffer As XCAMPoint
        ' With no primitives, the piece still gets its type, layer, width and pin but no corners.
        If Not Poly.Primitives Is Nothing Then
            PointBuffer = New XCAMPoint(PolyArtwork.X, PolyArtwork.Y)
            Segment = Nothing
            ' x counts primitives from 1. This makes Poly.Primitives(x) the primitive after the
            ' current one, and x = Count marks the last one.
            Dim x As Integer = 1
            Dim Line As XCAMLine
            Dim Arc As PadsArc
            Dim PreviousType As XCAMPrimitiveType = XCAMPrimitiveType.Line
            Dim Primitive As XCAMPrimitive
            Dim CircArc As XCAMCircle
            Dim Center As XCAMPoint
            Dim Radius As Double
            For Each Primitive In Poly.Primitives
                If Primitive.Type = XCAMPrimitiveType.Line Then
                    Line = Primitive
                    ' Only a leading line writes the starting point. A leading arc carries its
                    ' start in Arc.X/Y instead.
                    If x = 1 Then
                        Segment = New PadsSegment(PartDecalFormat, ReadUnits, StoreUnits, ExtractUnits)
                        Segment.X = PointBuffer.X
                        Segment.Y = PointBuffer.Y
                        Piece.Add(Segment)
                    End If
                    ' A line's end point becomes a corner when it is the last point or when
                    ' another line follows. Before an arc it is skipped, because the arc's own X/Y
                    ' is that same point.
                    If x = Poly.Primitives.Count Then
                        Segment = New PadsSegment(PartDecalFormat, ReadUnits, StoreUnits, ExtractUnits)
                        Segment.X = PointBuffer.X + Line.EndPointX
                        Segment.Y = PointBuffer.Y + Line.EndPointY
                        Piece.Add(Segment)
                    ElseIf Poly.Primitives(x).Type = XCAMPrimitiveType.Line Then
                        Segment = New PadsSegment(PartDecalFormat, ReadUnits, StoreUnits, ExtractUnits)
                        Segment.X = PointBuffer.X + Line.EndPointX
                        Segment.Y = PointBuffer.Y + Line.EndPointY
                        Piece.Add(Segment)
                    End If
                    ' The running point advances whether or not a corner was written.
                    PointBuffer.X = PointBuffer.X + Line.EndPointX
                    PointBuffer.Y = PointBuffer.Y + Line.EndPointY
                ElseIf Primitive.Type = XCAMPrimitiveType.Circle Then
                    CircArc = Primitive
                    Arc = New PadsArc(PartDecalFormat, ReadUnits, StoreUnits, ExtractUnits)
                    Arc.X = PointBuffer.X
                    Arc.Y = PointBuffer.Y
                    Arc.AB = CircArc.StartAngle
                    Arc.AA = CircArc.SweepAngle
                    ' The current point lies on the arc at StartAngle, so the center is one radius
                    ' back along that angle, with degrees converted to radians. Example: current
                    ' point (10, 0), diameter 4, start 0° and sweep 90° give center (8, 0),
                    ' bounding box (6, -2)–(10, 2) and end point (8, 2).
                    Radius = CircArc.Diameter / 2D
                    'Determine Center.
                    Center = New XCAMPoint(PointBuffer.X - Radius * Math.Cos(CircArc.StartAngle * Math.PI / 180D), _
                                            PointBuffer.Y - Radius * Math.Sin(CircArc.StartAngle * Math.PI / 180D))
                    Arc.AX1 = Center.X - Radius
                    Arc.AY1 = Center.Y - Radius
                    Arc.AX2 = Center.X + Radius
                    Arc.AY2 = Center.Y + Radius
                    Piece.Add(Arc)
                    ' The arc's end, at StartAngle + SweepAngle, becomes the running point for the
                    ' next primitive.
                    PointBuffer.X = Center.X + Radius * Math.Cos((CircArc.StartAngle + CircArc.SweepAngle) * Math.PI / 180D)
                    PointBuffer.Y = Center.Y + Radius * Math.Sin((CircArc.StartAngle + CircArc.SweepAngle) * Math.PI / 180D)
                    ' After an arc, a corner is written at its end unless another arc follows,
                    ' since that arc starts from the same point.
                    If x = Poly.Primitives.Count Then
                        Segment = New PadsSegment(PartDecalFormat, ReadUnits, StoreUnits, ExtractUnits)
                        Segment.X = PointBuffer.X
                        Segment.Y = PointBuffer.Y
                        Piece.Add(Segment)
                    ElseIf Poly.Primitives(x).Type <> XCAMPrimitiveType.Circle Then
                        Segment = New PadsSegment(PartDecalFormat, ReadUnits, StoreUnits, ExtractUnits)
                        Segment.X = PointBuffer.X
                        Segment.Y = PointBuffer.Y
                        Piece.Add(Segment)
                    End If
                End If
                x = x + 1
                PreviousType = Primitive.Type
            Next
        End If
        ' Layer, width and pin are set after the geometry and do not depend on the primitives.
        Piece.Layer = PadsFunctions.MapPieceLayer(PolyArtwork.Layer, ExtendedLayers)
        Piece.LineWidth = PolyArtwork.LineWidth
        ' ACPin is the zero-based pin index passed by ImportArtwork, or -1 for artwork not tied to
        ' a pin.
        Piece.ACPin = PinNumber
        Return Piece
    End Function
    ''' <summary>
    ''' Builds a closed outline of a rectangle centered on the artwork, with Length along X and
    ''' Width along Y. Five points are written, the last repeating the first. Example: center (0,
    ''' 0), length 4 and width 2 give (-2,-1), (2,-1), (2,1), (-2,1), (-2,-1).
    ''' </summary>
    Private Function ImportRectArtwork(ByVal Artwork As XCAMArtwork, ByVal Rect As XCAMPrimitive, ByVal ExtendedLayers As Boolean, Optional ByVal PinNumber As Integer = -1) As PadsPiece
        Dim Piece As PadsPiece
        Dim RectArtwork As XCAMRectangleArtwork
        Dim XCAMPrimitive As XCAMRectangle
        RectArtwork = Artwork
        XCAMPrimitive = RectArtwork.Primitive
        Piece = New PadsPiece(Format, ReadUnits, StoreUnits, ExtractUnits)
        ' A rectangle is always passed as closed, so only fill and layer decide its type.
        Piece.Type = DeterminePieceType(RectArtwork.Filled, True, RectArtwork.Type, RectArtwork.Layer)
        Dim Segment As PadsSegment
        Segment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
        Segment.X = RectArtwork.X - (XCAMPrimitive.Length / 2)
        Segment.Y = RectArtwork.Y - (XCAMPrimitive.Width / 2)
        Piece.Add(Segment)
        Segment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
        Segment.X = RectArtwork.X + (XCAMPrimitive.Length / 2)
        Segment.Y = RectArtwork.Y - (XCAMPrimitive.Width / 2)
        Piece.Add(Segment)
        Segment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
        Segment.X = RectArtwork.X + (XCAMPrimitive.Length / 2)
        Segment.Y = RectArtwork.Y + (XCAMPrimitive.Width / 2)
        Piece.Add(Segment)
        Segment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
        Segment.X = RectArtwork.X - (XCAMPrimitive.Length / 2)
        Segment.Y = RectArtwork.Y + (XCAMPrimitive.Width / 2)
        Piece.Add(Segment)
        Segment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
        Segment.X = RectArtwork.X - (XCAMPrimitive.Length / 2)
        Segment.Y = RectArtwork.Y - (XCAMPrimitive.Width / 2)
        Piece.Add(Segment)
        Piece.Layer = PadsFunctions.MapPieceLayer(RectArtwork.Layer, ExtendedLayers)
        Piece.LineWidth = RectArtwork.LineWidth
        Piece.ACPin = PinNumber
        Return Piece
    End Function

    ''' <summary>
    ''' Appends the lower-left outline point or points of a square or rectangle centered on the
    ''' artwork. With chamfer style and CornerSwitch(2) set, the corner is cut. The first point lies
    ''' CornerLength up the left edge, and then, unless Close is set, a second point lies
    ''' CornerLength along the bottom edge. Other styles, or an unset switch, add the plain corner.
    ''' Nothing is added when CornerSwitch is Nothing, and any other artwork type throws. Example: a
    ''' chamfered square at (0, 0), size 10, corner length 2 gives (-5, -3) then (-3, -5).
    ''' </summary>
    Private Sub ImportLowerLeftCorner(ByRef Piece As PadsPiece, ByVal xArtwork As XCAMArtwork, ByVal xPrimitive As XCAMPrimitive, ByVal Close As Boolean)
        Dim PadsSegment As PadsSegment
        If xArtwork.Type = XCAMArtworkType.Square Then
            Dim SquareArtwork As XCAMSquareArtwork
            Dim XCAMPrimitive As XCAMSquare
            SquareArtwork = xArtwork
            XCAMPrimitive = xPrimitive
            ' The square branch uses Size for both the X and the Y half-extent, where the
            ' rectangle branch uses Length and Width.
            If Not XCAMPrimitive.CornerSwitch Is Nothing Then
                If XCAMPrimitive.CornerStyle = XCAMCornerStyle.Chamfer Then
                    If XCAMPrimitive.CornerSwitch(2) = True Then
                        PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PadsSegment.X = SquareArtwork.X - (XCAMPrimitive.Size / 2)
                        PadsSegment.Y = SquareArtwork.Y - (XCAMPrimitive.Size / 2) + XCAMPrimitive.CornerLength()
                        Piece.Add(PadsSegment)
                        ' When Close is True, only the first chamfer point is added.
                        If Not Close Then
                            PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                            PadsSegment.X = SquareArtwork.X - (XCAMPrimitive.Size / 2) + XCAMPrimitive.CornerLength()
                            PadsSegment.Y = SquareArtwork.Y - (XCAMPrimitive.Size / 2)
                            Piece.Add(PadsSegment)
                        End If
                    Else
                        PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PadsSegment.X = SquareArtwork.X - (XCAMPrimitive.Size / 2)
                        PadsSegment.Y = SquareArtwork.Y - (XCAMPrimitive.Size / 2)
                        Piece.Add(PadsSegment)
                    End If
                Else
                    PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                    PadsSegment.X = SquareArtwork.X - (XCAMPrimitive.Size / 2)
                    PadsSegment.Y = SquareArtwork.Y - (XCAMPrimitive.Size / 2)
                    Piece.Add(PadsSegment)
                End If
            End If
        ElseIf xArtwork.Type = XCAMArtworkType.Rectangle Then
            Dim RectArtwork As XCAMRectangleArtwork
            Dim XCAMPrimitive As XCAMRectangle
            RectArtwork = xArtwork
            XCAMPrimitive = xPrimitive
            If Not XCAMPrimitive.CornerSwitch Is Nothing Then
                If XCAMPrimitive.CornerStyle = XCAMCornerStyle.Chamfer Then
                    If XCAMPrimitive.CornerSwitch(2) = True Then
                        PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PadsSegment.X = RectArtwork.X - (XCAMPrimitive.Length / 2)
                        PadsSegment.Y = RectArtwork.Y - (XCAMPrimitive.Width / 2) + XCAMPrimitive.CornerLength()
                        Piece.Add(PadsSegment)
                        If Not Close Then
                            PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                            PadsSegment.X = RectArtwork.X - (XCAMPrimitive.Length / 2) + XCAMPrimitive.CornerLength()
                            PadsSegment.Y = RectArtwork.Y - (XCAMPrimitive.Width / 2)
                            Piece.Add(PadsSegment)
                        End If
                    Else
                        PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PadsSegment.X = RectArtwork.X - (XCAMPrimitive.Length / 2)
                        PadsSegment.Y = RectArtwork.Y - (XCAMPrimitive.Width / 2)
                        Piece.Add(PadsSegment)
                    End If
                Else
                    PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                    PadsSegment.X = RectArtwork.X - (XCAMPrimitive.Length / 2)
                    PadsSegment.Y = RectArtwork.Y - (XCAMPrimitive.Width / 2)
                    Piece.Add(PadsSegment)
                End If
            End If
        Else : Throw New Exception()
        End If
    End Sub
    ''' <summary>
    ''' Same pattern for the lower-right corner, keyed by CornerSwitch(3). The bottom-edge point
    ''' CornerLength in from the right comes first, then, unless Close is set, the right-edge point
    ''' CornerLength up. Across the four corner helpers the two chamfer points are ordered so that
    ''' calling upper-left, lower-left, lower-right, upper-right traces the outline
    ''' counter-clockwise.
    ''' </summary>
    Private Sub ImportLowerRightCorner(ByRef Piece As PadsPiece, ByVal xArtwork As XCAMArtwork, ByVal xPrimitive As XCAMPrimitive, ByVal Close As Boolean)
        Dim PadsSegment As PadsSegment
        If xArtwork.Type = XCAMArtworkType.Square Then
            Dim SquareArtwork As XCAMSquareArtwork
            Dim XCAMPrimitive As XCAMSquare
            SquareArtwork = xArtwork
            XCAMPrimitive = xPrimitive
            If Not XCAMPrimitive.CornerSwitch Is Nothing Then
                If XCAMPrimitive.CornerStyle = XCAMCornerStyle.Chamfer Then
                    If XCAMPrimitive.CornerSwitch(3) = True Then
                        PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PadsSegment.X = SquareArtwork.X + (XCAMPrimitive.Size / 2) - XCAMPrimitive.CornerLength()
                        PadsSegment.Y = SquareArtwork.Y - (XCAMPrimitive.Size / 2)
                        Piece.Add(PadsSegment)
                        If Not Close Then
                            PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                            PadsSegment.X = SquareArtwork.X + (XCAMPrimitive.Size / 2)
                            PadsSegment.Y = SquareArtwork.Y - (XCAMPrimitive.Size / 2) + XCAMPrimitive.CornerLength()
                            Piece.Add(PadsSegment)
                        End If
                    Else
                        PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PadsSegment.X = SquareArtwork.X + (XCAMPrimitive.Size / 2)
                        PadsSegment.Y = SquareArtwork.Y - (XCAMPrimitive.Size / 2)
                        Piece.Add(PadsSegment)
                    End If
                Else
                    PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                    PadsSegment.X = SquareArtwork.X + (XCAMPrimitive.Size / 2)
                    PadsSegment.Y = SquareArtwork.Y - (XCAMPrimitive.Size / 2)
                    Piece.Add(PadsSegment)
                End If
            End If
        ElseIf xArtwork.Type = XCAMArtworkType.Rectangle Then
            Dim RectArtwork As XCAMRectangleArtwork
            Dim XCAMPrimitive As XCAMRectangle
            RectArtwork = xArtwork
            XCAMPrimitive = xPrimitive
            If Not XCAMPrimitive.CornerSwitch Is Nothing Then
                If XCAMPrimitive.CornerStyle = XCAMCornerStyle.Chamfer Then
                    If XCAMPrimitive.CornerSwitch(3) = True Then
                        PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PadsSegment.X = RectArtwork.X + (XCAMPrimitive.Length / 2) - XCAMPrimitive.CornerLength()
                        PadsSegment.Y = RectArtwork.Y - (XCAMPrimitive.Width / 2)
                        Piece.Add(PadsSegment)
                        If Not Close Then
                            PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                            PadsSegment.X = RectArtwork.X + (XCAMPrimitive.Length / 2)
                            PadsSegment.Y = RectArtwork.Y - (XCAMPrimitive.Width / 2) + XCAMPrimitive.CornerLength()
                            Piece.Add(PadsSegment)
                        End If
                    Else
                        PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PadsSegment.X = RectArtwork.X + (XCAMPrimitive.Length / 2)
                        PadsSegment.Y = RectArtwork.Y - (XCAMPrimitive.Width / 2)
                        Piece.Add(PadsSegment)
                    End If
                Else
                    PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                    PadsSegment.X = RectArtwork.X + (XCAMPrimitive.Length / 2)
                    PadsSegment.Y = RectArtwork.Y - (XCAMPrimitive.Width / 2)
                    Piece.Add(PadsSegment)
                End If
            End If
        Else : Throw New Exception()
        End If
    End Sub
    ''' <summary>
    ''' Upper-right corner, keyed by CornerSwitch(1). The right-edge point CornerLength below the
    ''' top comes first, then, unless Close is set, the top-edge point CornerLength left of the
    ''' right side. Example: a rectangle at (0, 0) with length 8, width 4 and corner length 1 gives
    ''' (4, 1) then (3, 2).
    ''' </summary>
    Private Sub ImportUpperRightCorner(ByRef Piece As PadsPiece, ByVal xArtwork As XCAMArtwork, ByVal xPrimitive As XCAMPrimitive, ByVal Close As Boolean)
        Dim PadsSegment As PadsSegment
        If xArtwork.Type = XCAMArtworkType.Square Then
            Dim SquareArtwork As XCAMSquareArtwork
            Dim XCAMPrimitive As XCAMSquare
            SquareArtwork = xArtwork
            XCAMPrimitive = xPrimitive
            If Not XCAMPrimitive.CornerSwitch Is Nothing Then
                If XCAMPrimitive.CornerStyle = XCAMCornerStyle.Chamfer Then
                    If XCAMPrimitive.CornerSwitch(1) = True Then
                        PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PadsSegment.X = SquareArtwork.X + (XCAMPrimitive.Size / 2)
                        PadsSegment.Y = SquareArtwork.Y + (XCAMPrimitive.Size / 2) - XCAMPrimitive.CornerLength()
                        Piece.Add(PadsSegment)
                        If Not Close Then
                            PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                            PadsSegment.X = SquareArtwork.X + (XCAMPrimitive.Size / 2) - XCAMPrimitive.CornerLength()
                            PadsSegment.Y = SquareArtwork.Y + (XCAMPrimitive.Size / 2)
                            Piece.Add(PadsSegment)
                        End If
                    Else
                        PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PadsSegment.X = SquareArtwork.X + (XCAMPrimitive.Size / 2)
                        PadsSegment.Y = SquareArtwork.Y + (XCAMPrimitive.Size / 2)
                        Piece.Add(PadsSegment)
                    End If
                Else
                    PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                    PadsSegment.X = SquareArtwork.X + (XCAMPrimitive.Size / 2)
                    PadsSegment.Y = SquareArtwork.Y + (XCAMPrimitive.Size / 2)
                    Piece.Add(PadsSegment)
                End If
            End If
        ElseIf xArtwork.Type = XCAMArtworkType.Rectangle Then
            Dim RectArtwork As XCAMRectangleArtwork
            Dim XCAMPrimitive As XCAMRectangle
            RectArtwork = xArtwork
            XCAMPrimitive = xPrimitive
            If Not XCAMPrimitive.CornerSwitch Is Nothing Then
                If XCAMPrimitive.CornerStyle = XCAMCornerStyle.Chamfer Then
                    If XCAMPrimitive.CornerSwitch(1) = True Then
                        PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PadsSegment.X = RectArtwork.X + (XCAMPrimitive.Length / 2)
                        PadsSegment.Y = RectArtwork.Y + (XCAMPrimitive.Width / 2) - XCAMPrimitive.CornerLength()
                        Piece.Add(PadsSegment)
                        If Not Close Then
                            PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                            PadsSegment.X = RectArtwork.X + (XCAMPrimitive.Length / 2) - XCAMPrimitive.CornerLength()
                            PadsSegment.Y = RectArtwork.Y + (XCAMPrimitive.Width / 2)
                            Piece.Add(PadsSegment)
                        End If
                    Else
                        PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PadsSegment.X = RectArtwork.X + (XCAMPrimitive.Length / 2)
                        PadsSegment.Y = RectArtwork.Y + (XCAMPrimitive.Width / 2)
                        Piece.Add(PadsSegment)
                    End If
                Else
                    PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                    PadsSegment.X = RectArtwork.X + (XCAMPrimitive.Length / 2)
                    PadsSegment.Y = RectArtwork.Y + (XCAMPrimitive.Width / 2)
                    Piece.Add(PadsSegment)
                End If
            End If
        Else : Throw New Exception()
        End If
    End Sub
    ''' <summary>
    ''' Upper-left corner, keyed by CornerSwitch(0). The top-edge point CornerLength right of the
    ''' left side comes first, then, unless Close is set, the left-edge point CornerLength below the
    ''' top. Example: a square at (0, 0) with size 10 and corner length 2 gives (-3, 5) then (-5,
    ''' 3).
    ''' </summary>
    Private Sub ImportUpperLeftCorner(ByRef Piece As PadsPiece, ByVal xArtwork As XCAMArtwork, ByVal xPrimitive As XCAMPrimitive, ByVal Close As Boolean)
        Dim PadsSegment As PadsSegment
        If xArtwork.Type = XCAMArtworkType.Square Then
            Dim SquareArtwork As XCAMSquareArtwork
            Dim XCAMPrimitive As XCAMSquare
            SquareArtwork = xArtwork
            XCAMPrimitive = xPrimitive
            If Not XCAMPrimitive.CornerSwitch Is Nothing Then
                If XCAMPrimitive.CornerStyle = XCAMCornerStyle.Chamfer Then
                    If XCAMPrimitive.CornerSwitch(0) = True Then
                        PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PadsSegment.X = SquareArtwork.X - (XCAMPrimitive.Size / 2) + XCAMPrimitive.CornerLength()
                        PadsSegment.Y = SquareArtwork.Y + (XCAMPrimitive.Size / 2)
                        Piece.Add(PadsSegment)
                        If Not Close Then
                            PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                            PadsSegment.X = SquareArtwork.X - (XCAMPrimitive.Size / 2)
                            PadsSegment.Y = SquareArtwork.Y + (XCAMPrimitive.Size / 2) - XCAMPrimitive.CornerLength()
                            Piece.Add(PadsSegment)
                        End If
                    Else
                        PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PadsSegment.X = SquareArtwork.X - (XCAMPrimitive.Size / 2)
                        PadsSegment.Y = SquareArtwork.Y + (XCAMPrimitive.Size / 2)
                        Piece.Add(PadsSegment)
                    End If
                Else
                    PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                    PadsSegment.X = SquareArtwork.X - (XCAMPrimitive.Size / 2)
                    PadsSegment.Y = SquareArtwork.Y + (XCAMPrimitive.Size / 2)
                    Piece.Add(PadsSegment)
                End If
            End If
        ElseIf xArtwork.Type = XCAMArtworkType.Rectangle Then
            Dim RectArtwork As XCAMRectangleArtwork
            Dim xPrimitive2 As XCAMRectangle
            RectArtwork = xArtwork
            xPrimitive2 = xPrimitive
            If Not xPrimitive2.CornerSwitch Is Nothing Then
                If xPrimitive2.CornerStyle = XCAMCornerStyle.Chamfer Then
                    If xPrimitive2.CornerSwitch(0) = True Then
                        PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PadsSegment.X = RectArtwork.X - (xPrimitive2.Length / 2) + xPrimitive2.CornerLength()
                        PadsSegment.Y = RectArtwork.Y + (xPrimitive2.Width / 2)
                        Piece.Add(PadsSegment)
                        If Not Close Then
                            PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                            PadsSegment.X = RectArtwork.X - (xPrimitive2.Length / 2)
                            PadsSegment.Y = RectArtwork.Y + (xPrimitive2.Width / 2) - xPrimitive2.CornerLength()
                            Piece.Add(PadsSegment)
                        End If
                    Else
                        PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PadsSegment.X = RectArtwork.X - (xPrimitive2.Length / 2)
                        PadsSegment.Y = RectArtwork.Y + (xPrimitive2.Width / 2)
                        Piece.Add(PadsSegment)
                    End If
                Else
                    PadsSegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                    PadsSegment.X = RectArtwork.X - (xPrimitive2.Length / 2)
                    PadsSegment.Y = RectArtwork.Y + (xPrimitive2.Width / 2)
                    Piece.Add(PadsSegment)
                End If
            End If
        Else : Throw New Exception()
        End If
    End Sub
    ''' <summary>
    ''' Builds the square's outline with XCAMVertexGenerator. The generator receives the center, the
    ''' rotation, Size for both sides, the corner style, the corner length and the per-corner
    ''' switches. Each generated vertex becomes one segment, in the generator's order.
    ''' </summary>
    Private Function ImportSquareArtwork(ByVal Artwork As XCAMArtwork, ByVal Rect As XCAMPrimitive, ByVal ExtendedLayers As Boolean, Optional ByVal PinNumber As Integer = -1) As PadsPiece
        Dim Piece As PadsPiece
        Dim SquareArtwork As XCAMSquareArtwork
        Dim XCAMPrimitive As XCAMSquare
        SquareArtwork = Artwork
        XCAMPrimitive = SquareArtwork.Primitive
        Piece = New PadsPiece(Format, ReadUnits, StoreUnits, ExtractUnits)
        Piece.Type = DeterminePieceType(SquareArtwork.Filled, True, SquareArtwork.Type, SquareArtwork.Layer)
        Dim VertexBuffer As List(Of XCAMVertex)
        Dim VxGen As New XCAMVertexGenerator
        Dim Vertex As XCAMVertex
        Dim Segment As PadsSegment
        VxGen.Type = XCAMVertexType.AllPoints
        VertexBuffer = VxGen.GenerateVertexes_4SidedShape(New XCAMPoint(SquareArtwork.X, SquareArtwork.Y), SquareArtwork.Rotation, XCAMPrimitive.Size, XCAMPrimitive.Size, XCAMPrimitive.CornerStyle, XCAMPrimitive.CornerLength(), XCAMPrimitive.CornerSwitch)
        ' A buffer of zero or one vertex is ignored, leaving the piece with no corners.
        If Not VertexBuffer Is Nothing AndAlso VertexBuffer.Count > 1 Then
            Dim i As Integer = 0
            Do While i <> VertexBuffer.Count
                Vertex = VertexBuffer(i)
                Segment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                Segment.X = Vertex.X
                Segment.Y = Vertex.Y
                Piece.Add(Segment)
                i = i + 1
            Loop
        End If
        Piece.Layer = PadsFunctions.MapPieceLayer(SquareArtwork.Layer, ExtendedLayers)
        Piece.LineWidth = SquareArtwork.LineWidth
        Piece.ACPin = PinNumber
        Return Piece
    End Function
    ''' <summary>
    ''' A line becomes a two-point piece: the artwork position, and that position plus the
    ''' primitive's end-point offset. Example: start (1, 1) with end offset (3, 0) gives (1, 1) and
    ''' (4, 1).
    ''' </summary>
    Private Function ImportLineArtwork(ByVal Artwork As XCAMArtwork, ByVal Rect As XCAMPrimitive, ByVal ExtendedLayers As Boolean, Optional ByVal PinNumber As Integer = -1) As PadsPiece
        Dim Piece As PadsPiece
        Dim LineArtwork As XCAMLineArtwork
        Dim LinePrimitive As XCAMLine
        LineArtwork = Artwork
        LinePrimitive = LineArtwork.Primitive
        Dim TempPiece As New PadsPiece(Format, ReadUnits, StoreUnits, ExtractUnits)
        Piece = New PadsPiece(Format, ReadUnits, StoreUnits, ExtractUnits)
        Piece.Type = DeterminePieceType(False, False, LineArtwork.Type, LineArtwork.Layer)
        ' The type is fixed to Open regardless of what DeterminePieceType returned.
        Piece.Type = PadsPieceType.Open
        Dim Segment As PadsSegment
        Segment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
        Segment.X = LineArtwork.X
        Segment.Y = LineArtwork.Y
        Piece.Add(Segment)
        Segment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
        Segment.X = LineArtwork.X + LinePrimitive.EndPointX
        Segment.Y = LineArtwork.Y + LinePrimitive.EndPointY
        Piece.Add(Segment)
        Piece.ACPin = PinNumber
        Piece.Layer = PadsFunctions.MapPieceLayer(LineArtwork.Layer, ExtendedLayers)
        Piece.LineWidth = LineArtwork.LineWidth
        Return Piece
    End Function
    ''' <summary>
    ''' A full circle (start 0, sweep 360) becomes a two-point piece at the left and right ends of
    ''' its horizontal diameter. Any other start and sweep becomes an Open piece holding one arc
    ''' followed by an end segment. Example: center (0, 0) and diameter 4 as a full circle give (-2,
    ''' 0) and (2, 0).
    ''' </summary>
    Private Function ImportCircleArtwork(ByVal Artwork As XCAMArtwork, ByVal Rect As XCAMPrimitive, ByVal ExtendedLayers As Boolean, Optional ByVal PinNumber As Integer = -1) As PadsPiece
        Dim CircleArtwork As XCAMCircleArtwork
        Dim CirclePrimitive As XCAMCircle
        CircleArtwork = Artwork
        CirclePrimitive = CircleArtwork.Primitive
        Dim Segment As PadsSegment
        Dim Arc As PadsArc
        Dim Circle As PadsPiece = Nothing
        ' Both angles must match exactly. A full sweep starting at any other angle goes down the
        ' arc branch.
        If CirclePrimitive.StartAngle = 0D And CirclePrimitive.SweepAngle = 360.0 Then
            Circle = New PadsPiece(Format, ReadUnits, StoreUnits, ExtractUnits)
            Circle.Type = DeterminePieceType(CircleArtwork.Filled, True, CircleArtwork.Type, CircleArtwork.Layer)
            Segment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
            Segment.X = CircleArtwork.X - (CirclePrimitive.Diameter / 2)
            Segment.Y = CircleArtwork.Y
            Circle.Add(Segment)
            Segment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
            Segment.X = CircleArtwork.X + (CirclePrimitive.Diameter / 2)
            Segment.Y = CircleArtwork.Y
            ' Keepout circles are never tied to a pin; other full circles keep the pin index
            ' passed in.
            If Circle.Type = PadsPieceType.Kptcir Or Circle.Type = PadsPieceType.Kptcls Then
                Circle.ACPin = -1
            Else : Circle.ACPin = PinNumber
            End If
            Circle.Add(Segment)
        Else
            ' The arc starts at the point Geometry.Circle gives for StartAngle. Its bounding box
            ' is that of the whole circle, center ± radius, as in ImportPolyArtwork.
            Dim p1, p2 As Geometry.Point
            Dim Cir As Geometry.Circle
            Cir = New Geometry.Circle(CircleArtwork.X, CircleArtwork.Y, CirclePrimitive.Diameter)
            p1 = Cir.DeterminePoint(CirclePrimitive.StartAngle)
            Circle = New PadsPiece(Format, ReadUnits, StoreUnits, ExtractUnits)
            Circle.Type = PadsPieceType.Open
            Arc = New PadsArc(Format, ReadUnits, StoreUnits, ExtractUnits)
            Arc.X = p1.X
            Arc.Y = p1.Y
            Arc.AA = CirclePrimitive.SweepAngle
            Arc.AB = CirclePrimitive.StartAngle
            Arc.AX1 = CircleArtwork.X - (CirclePrimitive.Diameter / 2D)
            Arc.AY1 = CircleArtwork.Y - (CirclePrimitive.Diameter / 2D)
            Arc.AX2 = CircleArtwork.X + (CirclePrimitive.Diameter / 2D)
            Arc.AY2 = CircleArtwork.Y + (CirclePrimitive.Diameter / 2D)
            Circle.Add(Arc)
            ' The closing segment sits at StartAngle + SweepAngle, where the arc ends.
            p2 = Cir.DeterminePoint(CirclePrimitive.StartAngle + CirclePrimitive.SweepAngle)
            Segment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
            Segment.X = p2.X
            Segment.Y = p2.Y
            Circle.Add(Segment)
        End If
        Circle.Layer = PadsFunctions.MapPieceLayer(CircleArtwork.Layer, ExtendedLayers)
        Circle.LineWidth = CircleArtwork.LineWidth

        ImportCircleArtwork = Circle
    End Function
    ''' <summary>
    ''' Routes text by its source. Reference designators and part types become labels carrying fixed
    ''' placeholder strings, and any other text becomes a free PadsText. Layer renames are written
    ''' onto the caller's TextArtwork object, so the artwork's Layer has changed after the call.
    ''' </summary>
    Private Sub ImportTextArtwork(ByVal Artwork As XCAMArtwork, ByVal Rect As XCAMPrimitive, ByVal Version As PadsVersion, ByVal ExportAscii As Boolean, ByVal ExtendedLayers As Boolean, Optional ByVal PinNumber As Integer = -1)
        Dim TextArtwork As XCAMTextArtwork
        Dim TextPrimitive As XCAMText
        TextArtwork = Artwork
        TextPrimitive = TextArtwork.Primitive
        Dim Label As PadsLabel
        Label = Nothing
        If TextPrimitive.Source = XCAMTextSource.RefDes Then
            If TextArtwork.Layer = "SILKSCREEN TOP" Then
                ' A reference designator on SILKSCREEN TOP (matched case-insensitively under
                ' Option Compare Text) moves to SILKSCREEN NAME. When
                ' PCBVariables.usrPadsLayerSilkName is 1, its layer is mapped without extended
                ' layers.
                TextArtwork.Layer = "SILKSCREEN NAME"
                If PCBVariables.usrPadsLayerSilkName = 1 Then
                    Label = Me.BuildPadsLabel(TextArtwork, "Ref.Des.", 42, Format, Version, ExportAscii, False)
                Else
                    Label = Me.BuildPadsLabel(TextArtwork, "Ref.Des.", 42, Format, Version, ExportAscii, ExtendedLayers)
                End If
            Else
                Label = Me.BuildPadsLabel(TextArtwork, "Ref.Des.", 42, Format, Version, ExportAscii, ExtendedLayers)
            End If
            Me.Add(Label)
        ElseIf TextPrimitive.Source = XCAMTextSource.PartType Then
            ' Part-type text goes to SILKSCREEN TYPE whatever layer the artwork had.
            TextArtwork.Layer = "SILKSCREEN TYPE"
            Label = Me.BuildPadsLabel(TextArtwork, "Part.Type.", 43, Format, Version, ExportAscii, ExtendedLayers)
            Me.Add(Label)
        Else
            ' The artwork's Height and Width become the text's Size and LineWidth.
            Dim T As PadsText
            T = New PadsText(Format, ReadUnits, StoreUnits, ExtractUnits)
            T.X = TextArtwork.X
            T.Y = TextArtwork.Y
            T.Rotation = TextArtwork.Rotation
            T.Size = TextArtwork.Height
            T.LineWidth = TextArtwork.Width
            T.Text = TextPrimitive.Value
            ' Each text record ends in its string line, which the readers need; a text with no
            ' string (the wizard's pattern name and validation texts) has none and is left out.
            If T.Text IsNot Nothing Then Me.Add(T)
        End If
    End Sub
    ''' <summary>
    ''' Dispatches on artwork type and adds the result to the decal. Callers pass one-based pin
    ''' numbers, and pieces receive the zero-based value PinNumber - 1, so pin 1 becomes ACPin 0.
    ''' The value -1, meaning no pin, passes through unchanged. Text artwork adds its own labels or
    ''' texts, and hole artwork changes an existing padstack instead of adding a piece.
    ''' </summary>
    Public Sub ImportArtwork(ByVal Artwork As XCAMArtwork, ByVal Version As PadsVersion, ByVal ExportAscii As Boolean, ByVal ExtendedLayers As Boolean, Optional ByVal PinNumber As Integer = -1)
        Dim Piece As PadsPiece = Nothing
        Select Case Artwork.Type
            Case XCAMArtworkType.Square
                If PinNumber <> -1 Then
                    Piece = Me.ImportSquareArtwork(Artwork, Artwork.Primitive, ExtendedLayers, PinNumber - 1)
                Else : Piece = Me.ImportSquareArtwork(Artwork, Artwork.Primitive, ExtendedLayers, PinNumber)
                End If
                Me.Add(Piece)
            Case XCAMArtworkType.Rectangle
                If PinNumber <> -1 Then
                    Piece = Me.ImportRectArtwork(Artwork, Artwork.Primitive, ExtendedLayers, PinNumber - 1)
                Else : Piece = Me.ImportRectArtwork(Artwork, Artwork.Primitive, ExtendedLayers, PinNumber)
                End If
                Me.Add(Piece)
            Case XCAMArtworkType.Poly
                If PinNumber <> -1 Then
                    Piece = Me.ImportPolyArtwork(Artwork, Artwork.Primitive, Format, ExtendedLayers, PinNumber - 1)
                Else : Piece = Me.ImportPolyArtwork(Artwork, Artwork.Primitive, Format, ExtendedLayers, PinNumber)
                End If
                Me.Add(Piece)
            Case XCAMArtworkType.Line
                If PinNumber <> -1 Then
                    Piece = Me.ImportLineArtwork(Artwork, Artwork.Primitive, ExtendedLayers, PinNumber - 1)
                Else : Piece = Me.ImportLineArtwork(Artwork, Artwork.Primitive, ExtendedLayers, PinNumber)
                End If
                Me.Add(Piece)
            Case XCAMArtworkType.Circle
                If PinNumber <> -1 Then
                    Piece = Me.ImportCircleArtwork(Artwork, Artwork.Primitive, ExtendedLayers, PinNumber - 1)
                Else : Piece = Me.ImportCircleArtwork(Artwork, Artwork.Primitive, ExtendedLayers, PinNumber)
                End If
                Me.Add(Piece)
            Case XCAMArtworkType.Text
                If PinNumber <> -1 Then
                    Me.ImportTextArtwork(Artwork, Artwork.Primitive, Version, ExportAscii, ExtendedLayers, PinNumber - 1)
                Else : Me.ImportTextArtwork(Artwork, Artwork.Primitive, Version, ExportAscii, ExtendedLayers, PinNumber)
                End If
            ' Holes use the one-based pin number unchanged. Through Find_Padstack's fallback, a
            ' pin without a padstack of its own updates the pin-0 default entry. Circular holes
            ' set the drill from the diameter and square holes from the size.
            Case XCAMArtworkType.Hole
                Dim Padstack As PadsPadstack
                Padstack = Find_Padstack(PinNumber)
                Dim Hole As XCAMHole
                Hole = Artwork
                If Hole.Primitive.Type = XCAMPrimitiveType.Circle Then
                    Dim PDHoleCircle As XCAMCircle
                    PDHoleCircle = Hole.Primitive
                    Padstack.DrillSize = PDHoleCircle.Diameter
                ElseIf Hole.Primitive.Type = XCAMPrimitiveType.Square Then
                    Dim PDHoleSquare As XCAMSquare
                    PDHoleSquare = Hole.Primitive
                    Padstack.DrillSize = PDHoleSquare.Size
                ElseIf Hole.Primitive.Type = XCAMPrimitiveType.Rectangle Then
                    Dim PDHoleRect As XCAMRectangle
                    PDHoleRect = Hole.Primitive
                    Padstack.DrillSize = PDHoleRect.Width
                    Padstack.SlotLength = PDHoleRect.Length
                    ' A finger orientation of -1 is stored as 0.
                    Padstack.SlotOrientation = Padstack.StackLines.Item(0).FingerOrientation
                    If Padstack.SlotOrientation = -1D Then Padstack.SlotOrientation = 0D
                End If
                ' Plating is stored as the letter P or N.
                If Hole.Plated = True Then Padstack.Plated = "P" Else : Padstack.Plated = "N"
        End Select
    End Sub
    ''' <summary>
    ''' Scans the entries from index 1 onward for the pin number. If none matches, it returns the
    ''' first entry, which acts as the default.
    ''' </summary>
    Private Function FindPadstack(ByVal PinNumber As Integer) As PadsPadstack
        FindPadstack = Nothing
        Dim Padstack As PadsPadstack
        Dim i As Integer = 1
        If Not Me.Padstacks Is Nothing Then
            Do While i < Me.Padstacks.Count And FindPadstack Is Nothing
                Padstack = Me.Padstacks.Item(i)
                If Padstack.PinNumber = PinNumber Then FindPadstack = Padstack
                i = i + 1
            Loop
        End If
        If FindPadstack Is Nothing Then FindPadstack = Me.Padstacks.Item(0)
    End Function
    ''' <summary>
    ''' Fills the decal from a PartData record. Labels, texts and pins have one slot each, up to
    ''' their counts, and each child's Import reads slot i. Draw pieces, AC pieces and padstacks
    ''' share flat arrays: entry i holds a count of the element slots that follow, plus one closure
    ''' slot, so the next entry starts at i + count + 2. Example: a count of 4 at index 0 puts the
    ''' next piece at 6.
    ''' </summary>
    Public Sub Import(ByRef pData As PartData)
        Name = pData.int_decalname
        ' Units are derived from StoreUnits; int_units is not read here.
        Units = PadsFunctions.ConvertStringToUnits(StoreUnits)
        X = pData.int_symbol_originx
        Y = pData.int_symbol_originy
        ExtendedLayers = True
        ' Any nonzero int_extendedlayers value means extended layers.
        If pData.int_extendedlayers = 0 Then ExtendedLayers = False
        Dim i As Integer = 0
        'Label
        Dim Label As PadsLabel
        ' The count fields are converted with CInt; a count of 0 runs no iterations.
        For i = 0 To CInt(pData.int_Label_count) - 1
            Label = New PadsLabel(Format, ReadUnits, StoreUnits, ExtractUnits)
            Label.Import(pData, i)
            Me.Add(Label)
        Next
        'Text
        Dim Text As PadsText
        For i = 0 To CInt(pData.int_text_count) - 1
            Text = New PadsText(Format, ReadUnits, StoreUnits, ExtractUnits)
            Text.Import(pData, i)
            Me.Add(Text)
        Next
        Dim Pin As PadsPin
        For i = 0 To CInt(pData.int_pin_count) - 1
            Pin = New PadsPin(Format, ReadUnits, StoreUnits, ExtractUnits)
            Pin.Import(pData, i)
            Me.Add(Pin)
        Next
        Dim Piece As PadsPiece
        'Draw
        i = 0
        Dim ACPiece As PadsPiece
        ' A missing array means no pieces of that kind, and the loop is skipped.
        If Not pData.int_draw_count Is Nothing Then
            Do While i < pData.int_draw_count.Length
                Piece = New PadsPiece(Format, ReadUnits, StoreUnits, ExtractUnits)
                Piece.Import(pData, False, i)
                Me.Add(Piece)
                ' The step relies on int_draw_count(i) being the count at the current entry's
                ' start. A wrong count would misalign every later piece. The same rule applies to
                ' the AC and padstack loops below.
                i = i + CInt(pData.int_draw_count(i)) + 2
            Loop
        End If
        i = 0
        If Not pData.int_AC_draw_count Is Nothing Then
            Do While i < pData.int_AC_draw_count.Length
                ACPiece = New PadsPiece(Format, ReadUnits, StoreUnits, ExtractUnits)
                ACPiece.Import(pData, True, i)
                Me.Add(ACPiece)
                i = i + CInt(pData.int_AC_draw_count(i)) + 2
            Loop
        End If
        Dim Padstack As PadsPadstack
        'Padstack
        i = 0
        If Not pData.int_pad_layer_count Is Nothing Then
            Do While i < pData.int_pad_layer_count.Length
                Padstack = New PadsPadstack(Format, ReadUnits, StoreUnits, ExtractUnits)
                Padstack.Import(pData, i)
                Me.Add(Padstack)
                i = i + CInt(pData.int_pad_layer_count(i)) + 2
            Loop
        End If
    End Sub
    ''' <summary>
    ''' Writes the decal into PartData's flat arrays, sizing each array set first; ReDim without
    ''' Preserve discards any earlier contents. Normal pieces and copper/tag pieces use separate
    ''' index spaces, x and PieceIndex. Each is laid out as header, elements and closure slot, as
    ''' counted by the Calculate*ArrayNumber helpers, and the closure slot is skipped rather than
    ''' filled. Pins and labels take one slot each. Padstacks are laid out by their own Export.
    ''' </summary>
    Public Sub Export(ByRef pData As PartData)
        pData.int_decalname = Name
        ' Only Units.Metric is stored as M; any other unit is stored as I.
        If Units = Units.Metric Then
            pData.int_units = "M"
        Else : pData.int_units = "I"
        End If
        pData.Slotted = Me.Slotted()
        Dim PieceIndex, x, y, z As Integer
        PieceIndex = 0
        x = 0
        If Not Me.Pieces Is Nothing Then
            Dim Piece As PadsPiece
            Dim Segment, Segment2 As PadsElement
            ' The normal draw arrays are sized whenever Pieces exists, even if every piece is
            ' copper or tag.
            y = CalculatePieceArrayNumber()
            ReDim pData.int_draw_type(y)
            ReDim pData.int_draw_count(y)
            ReDim pData.int_draw_width(y)
            ReDim pData.int_draw_layer(y)
            ReDim pData.int_draw_layer_integer(y)
            ReDim pData.int_draw_LineType(y)
            ReDim pData.int_draw_x(y)
            ReDim pData.int_draw_y(y)
            ReDim pData.int_draw_AB(y)
            ReDim pData.int_draw_AA(y)
            ReDim pData.int_draw_AX1(y)
            ReDim pData.int_draw_AY1(y)
            ReDim pData.int_draw_AX2(y)
            ReDim pData.int_draw_AY2(y)
            ' The AC arrays exist only when some piece is copper or tag, which is also the only
            ' case in which the loop below writes to them.
            If Me.Check_AC = True Then
                z = CalculateACPieceArrayNumber()
                pData.int_ac_used = True
                ReDim pData.int_AC_draw_type(z)
                ReDim pData.int_AC_draw_count(z)
                ReDim pData.int_AC_draw_width(z)
                ReDim pData.int_AC_draw_layer(z)
                ReDim pData.int_AC_draw_layer_integer(z)
                ReDim pData.int_AC_draw_x(z)
                ReDim pData.int_AC_draw_y(z)
                ReDim pData.int_AC_draw_AB(z)
                ReDim pData.int_AC_draw_AA(z)
                ReDim pData.int_AC_draw_AX1(z)
                ReDim pData.int_AC_draw_AY1(z)
                ReDim pData.int_AC_draw_AX2(z)
                ReDim pData.int_AC_draw_AY2(z)
                ReDim pData.int_AC_draw_pin(z)
            End If
            For Each Piece In Me.Pieces
                If Piece.Type = PadsPieceType.Copcls Or Piece.Type = PadsPieceType.Copopn Or Piece.Type = PadsPieceType.Copcir _
                Or Piece.Type = PadsPieceType.Tag Then
                    pData.int_AC_draw_type(PieceIndex) = Piece.ConvertType()
                    pData.int_AC_draw_count(PieceIndex) = Piece.Num_Elements()
                    pData.int_AC_draw_width(PieceIndex) = Piece.LineWidth
                    pData.int_AC_draw_layer_integer(PieceIndex) = Piece.Layer
                    ' ACPin is zero-based, so the stored pin is one-based again; a piece with no
                    ' pin (-1) stores "0".
                    pData.int_AC_draw_pin(PieceIndex) = Convert.ToString(Piece.ACPin + 1)
                    PieceIndex = PieceIndex + 1
                    For Each Segment In Piece.Elements
                        Segment.Export(pData, PieceIndex, True, Piece.Type)
                        PieceIndex = PieceIndex + 1
                    Next
                    'Account for closure points.
                    PieceIndex = PieceIndex + 1
                Else
                    ' Non-copper pieces write their header at x. The element loop then fills x+1
                    ' onward, and the closure slot is stepped over.
                    pData.int_draw_type(x) = Piece.ConvertType()
                    pData.int_draw_count(x) = Piece.Num_Elements()
                    pData.int_draw_width(x) = Piece.LineWidth
                    pData.int_draw_layer_integer(x) = Piece.Layer
                    x = x + 1
                    For Each Segment2 In Piece.Elements
                        Segment2.Export(pData, x, False, Piece.Type)
                        x = x + 1
                    Next
                    'Account for closure points.
                    x = x + 1
                End If
            Next
        End If
        ' x is reset here, so pins index from 0 independently of the pieces.
        x = 0
        If Not Me.Pins Is Nothing Then
            Dim Pin As PadsPin
            ' An upper bound of Num_Terminals - 1 gives exactly one slot per pin.
            ReDim pData.int_pin_x(Me.Num_Terminals - 1)
            ReDim pData.int_pin_y(Me.Num_Terminals - 1)
            ReDim pData.int_pintxt_x(Me.Num_Terminals - 1)
            ReDim pData.int_pintxt_y(Me.Num_Terminals - 1)
            pData.int_pin_count = Me.Num_Terminals
            For Each Pin In Me.Pins
                pData.int_pin_x(x) = Pin.X
                pData.int_pin_y(x) = Pin.Y
                pData.int_pintxt_x(x) = Pin.tX
                pData.int_pintxt_y(x) = Pin.tY
                x = x + 1
            Next
        End If
        If Not Me.Padstacks Is Nothing Then
            Dim Padstack As PadsPadstack
            ' PieceIndex is reused here as the upper bound for the padstack arrays.
            PieceIndex = CalculatePadArrayNumber()
            ReDim pData.UserNames(PieceIndex)
            ReDim pData.int_pad_number_count(PieceIndex)
            ReDim pData.int_pad_layer_count(PieceIndex)
            ReDim pData.int_pad_Layer(PieceIndex)
            ReDim pData.int_pad_Layer_integer(PieceIndex)
            ReDim pData.int_pad_drill(PieceIndex)
            ReDim pData.int_pad_width(PieceIndex)
            ReDim pData.int_pad_shape(PieceIndex)
            ReDim pData.int_pad_rot(PieceIndex)
            ReDim pData.int_pad_length(PieceIndex)
            ReDim pData.int_pad_offset(PieceIndex)
            ReDim pData.int_pad_plated(PieceIndex)
            ReDim pData.int_pad_thermalinnerdiameter(PieceIndex)
            ReDim pData.int_pad_thermalspokeangle(PieceIndex)
            ReDim pData.int_pad_thermalouterdiameter(PieceIndex)
            ReDim pData.int_pad_thermalspokewidth(PieceIndex)
            ReDim pData.int_pad_thermalspokes(PieceIndex)
            ReDim pData.slot_rotation(PieceIndex)
            ReDim pData.slot_length(PieceIndex)
            ReDim pData.slot_offset(PieceIndex)
            x = 0
            For Each Padstack In Padstacks
                Padstack.Export(pData, x)
                ' Padstack.Export must have written its layer count at x before this step, because
                ' that count decides where the next padstack starts.
                x = x + CInt(pData.int_pad_layer_count(x)) + 2
            Next
        End If
        ' Label arrays get one slot per label, with upper bound Count - 1.
        If Not Me.Labels Is Nothing Then
            Dim Label As PadsLabel
            x = 0
            ReDim pData.int_label_x(Labels.Count - 1)
            ReDim pData.int_label_y(Labels.Count - 1)
            ReDim pData.int_label_Rotation(Labels.Count - 1)
            ReDim pData.int_label_mirror(Labels.Count - 1)
            ReDim pData.int_label_height(Labels.Count - 1)
            ReDim pData.int_label_width(Labels.Count - 1)
            ReDim pData.int_label_layer(Labels.Count - 1)
            ReDim pData.int_label_layer_integer(Labels.Count - 1)
            ReDim pData.int_label_unknown1(Labels.Count - 1)
            ReDim pData.int_label_unknown2(Labels.Count - 1)
            ReDim pData.int_label_fontface(Labels.Count - 1)
            ReDim pData.labeltextstring(Labels.Count - 1)
            For Each Label In Labels
                Label.Export(pData, x)
                x = x + 1
            Next
        End If
    End Sub
    ''' <summary>
    ''' Replaces the padstack list with one entry per pin, numbered 1 to Pins.Count in order. It
    ''' expects ascending pin numbers with the pin-0 default first. The default is remembered but
    ''' not kept, each explicit padstack is kept, and every gap before, between and after them is
    ''' filled by a clone of the default. Example: Pins.Count 4 with padstacks [0, 2] gives [clone
    ''' 1, original 2, clone 3, clone 4]. When Padstacks is Nothing, the list stays Nothing.
    ''' </summary>
    Public Sub UnrollPadstacks()
        Dim Padstack As PadsPadstack
        Dim Buffer As List(Of PadsPadstack) = Nothing
        Dim NewPadstack As PadsPadstack
        Dim PadMatch As PadsPadstack = Nothing
        Dim CurrentPad As Integer = 1
        If Not Me.Padstacks Is Nothing Then
            Dim i As Integer = 0
            Do While CurrentPad <> Me.Pins.Count + 1
                If i < Me.Padstacks.Count Then
                    Padstack = Me.Padstacks.Item(i)
                    ' The pin-0 entry only sets the template for later clones and advances i; it
                    ' adds nothing to Buffer.
                    If Padstack.PinNumber = 0 Then
                        PadMatch = Padstack
                    Else
                        ' Fills every missing pin number below this padstack's pin with default
                        ' clones before the padstack itself is added.
                        Do While CurrentPad <> Padstack.PinNumber
                            If Buffer Is Nothing Then Buffer = New List(Of PadsPadstack)
                            ' Clones are created with metric read, store and extract units and
                            ' then copied from the default entry.
                            NewPadstack = New PadsPadstack(Format, Units.Metric, Units.Metric, Units.Metric)
                            NewPadstack.Clone(PadMatch)
                            NewPadstack.PinNumber = CurrentPad
                            Buffer.Add(NewPadstack)
                            CurrentPad = CurrentPad + 1
                        Loop
                        If Buffer Is Nothing Then Buffer = New List(Of PadsPadstack)
                        Buffer.Add(Padstack)
                        CurrentPad = CurrentPad + 1
                    End If
                    i = i + 1
                Else
                    If Buffer Is Nothing Then Buffer = New List(Of PadsPadstack)
                    NewPadstack = New PadsPadstack(Format, Units.Metric, Units.Metric, Units.Metric)
                    NewPadstack.Clone(PadMatch)
                    NewPadstack.PinNumber = CurrentPad
                    Buffer.Add(NewPadstack)
                    CurrentPad = CurrentPad + 1
                End If
            Loop
        End If
        ' The rebuilt list replaces the old one, so the pin-0 default is gone afterwards and
        ' Find_Padstack's fallback no longer applies.
        Me.Padstacks = Buffer
    End Sub
    ''' <summary>
    ''' Split with no arguments splits on each whitespace character, so runs of spaces produce empty
    ''' strings, which are dropped. The result is Nothing, not an empty list, when the line has no
    ''' tokens. Example: "  0 0  3" gives ["0", "0", "3"].
    ''' </summary>
    Public Function CreateArray(ByVal MyLine As String) As List(Of String)
        CreateArray = Nothing
        Dim s() As String = MyLine.Split()
        Dim i As Integer
        For i = 0 To s.Length - 1
            If s(i) <> "" Then
                If CreateArray Is Nothing Then CreateArray = New List(Of String)
                CreateArray.Add(s(i))
            End If
        Next
    End Function
    ''' <summary>
    ''' Reads a library decal header: the name, a unit letter, then nine numbers in this order: X,
    ''' Y, the attribute, label, piece, text, pin and padstack counts, and the extended-layer flag.
    ''' The line must hold at least nine tokens after the letter, and the values are converted
    ''' implicitly from strings. Example: "0 0 2 1 4 0 8 2 1" gives origin (0, 0), 2 attributes, 1
    ''' label, 4 pieces, no texts, 8 pins, 2 padstacks and extended layers on.
    ''' </summary>
    Public Function Read_DecalHeader_Library(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim Tag As String = ""
        Dim Ok As Boolean = True
        Dim Values As List(Of String) = Nothing
        Dim SoftwareExtendedLayers As Integer
        Parser.Parse_String(MyLine, Me.Name, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_Tag(MyLine, Tag, OptionalType.NotOptionalProp)
        ' Select Case follows Option Compare Text, so "m" and "i" are accepted too. A missing
        ' letter sets Units.None, which makes the Units getter fall back to ReadUnits.
        Select Case Tag
            Case "M"
                Me.Units = Units.Metric
            Case "I"
                Me.Units = Units.Mils
            Case Nothing
                Me.Units = Units.None
            Case Else
                Read_DecalHeader_Library = False
        End Select
        If Ok = True Then
            ' The remaining text of the line, after the name and the tag, is split into tokens and
            ' read by position.
            Values = CreateArray(MyLine)
            X = Values(0)
            Y = Values(1)
            Me.ppd_nAttributes = Values(2)
            Me.ppd_nLabels = Values(3)
            Me.ppd_nPieces = Values(4)
            Me.ppd_nText = Values(5)
            Me.ppd_nPins = Values(6)
            Me.ppd_nPadstacks = Values(7)
            SoftwareExtendedLayers = Values(8)
        Else
            Parser.Parse_Double(MyLine, Me.X, OptionalType.NotOptionalProp)
            Parser.Parse_Double(MyLine, Me.Y, OptionalType.NotOptionalProp)
            Parser.Parse_Integer(MyLine, Me.ppd_nAttributes, OptionalType.NotOptionalProp)
            Parser.Parse_Integer(MyLine, Me.ppd_nLabels, OptionalType.NotOptionalProp)
            Parser.Parse_Integer(MyLine, Me.ppd_nPieces, OptionalType.NotOptionalProp)
            Parser.Parse_Integer(MyLine, Me.ppd_nText, OptionalType.NotOptionalProp)
            Parser.Parse_Integer(MyLine, Me.ppd_nPins, OptionalType.NotOptionalProp)
            Parser.Parse_Integer(MyLine, Me.ppd_nPadstacks, OptionalType.NotOptionalProp)
            Parser.Parse_Integer(MyLine, SoftwareExtendedLayers, OptionalType.NotOptionalProp)
        End If
        'Handle the Extended Layer Property.
        Me.ExtendedLayers = False
        ' Only a flag of exactly 1 turns extended layers on; any other value leaves them off.
        If SoftwareExtendedLayers = 1 Then
            Me.ExtendedLayers = True
        End If
        ' The next line is loaded into MyLine before returning, so Read starts the first record on
        ' a fresh line.
        MyLine = Parser.ReadLine()

        Return True
    End Function
    ''' <summary>
    ''' Writes the header fields in the order Read_DecalHeader_Library expects, taking the counts
    ''' from the lists rather than the stored header counts.
    ''' </summary>
    Public Sub Write_DecalHeader_Library(ByRef StreamWrite As IO.StreamWriter)
        StreamWrite.Write(Me.Name)
        StreamWrite.Write(" ")
        ' Millimeters is written as M, the same as Metric. A unit matching neither case gets no
        ' letter, only the separating spaces.
        Select Case Me.Units
            Case Units.Metric, Units.Millimeters
                StreamWrite.Write("M")
            Case Units.Mils
                StreamWrite.Write("I")
        End Select
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Me.X))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Me.Y))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Me.Num_Attributes))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Me.Num_Labels))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Me.Num_Pieces))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Me.Num_Texts))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Me.Num_Terminals))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Me.Num_Padstacks))
        ' The flag is written as 1 whenever ExtendedLayers is set and as 0 for the six listed
        ' versions. For any other version it is left off.
        If Me.ExtendedLayers = True Then
            StreamWrite.Write(" 1")
        ElseIf Me.Version = PadsVersion.PowerPCB_V2005_0 Or Me.Version = PadsVersion.PowerPCB_V2005_2 Or _
            Me.Version = PadsVersion.PowerPCB_V2007_0 Or Me.Version = PadsVersion.PowerPCB_V9_0 Or _
            Me.Version = PadsVersion.PowerPCB_V9_1 Or Me.Version = PadsVersion.PowerPCB_V9_2 Then
            StreamWrite.Write(" 0")
        End If
        StreamWrite.WriteLine()
    End Sub
    ''' <summary>
    ''' The ASCII header orders its counts differently: pieces, pins and padstacks, then texts and
    ''' labels, which may be absent. It has no attribute count and no extended-layer flag.
    ''' </summary>
    Public Function Read_DecalHeader_Ascii(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim Tag As String = ""
        Parser.Parse_String(MyLine, Me.Name, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_Tag(MyLine, Tag, OptionalType.NotOptionalProp)
        Select Case Tag
            Case "M"
                Me.Units = Units.Metric
            Case "I"
                Me.Units = Units.Mils
            Case Nothing
                Me.Units = Units.None
            Case Else
                Read_DecalHeader_Ascii = False
        End Select
        Parser.Parse_Double(MyLine, Me.X, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Me.Y, OptionalType.NotOptionalProp)
        Parser.Parse_Integer(MyLine, Me.ppd_nPieces, OptionalType.NotOptionalProp)
        Parser.Parse_Integer(MyLine, Me.ppd_nPins, OptionalType.NotOptionalProp)
        Parser.Parse_Integer(MyLine, Me.ppd_nPadstacks, OptionalType.NotOptionalProp)
        ' Texts and labels are optional, so a short header line still parses.
        Parser.Parse_Integer(MyLine, Me.ppd_nText, OptionalType.OptionalProp)
        Parser.Parse_Integer(MyLine, Me.ppd_nLabels, OptionalType.OptionalProp)
        MyLine = Parser.ReadLine()
        Return True
    End Function
    ''' <summary>
    ''' Writes the ASCII header in the order Read_DecalHeader_Ascii expects, with counts taken from
    ''' the lists.
    ''' </summary>
    Public Sub Write_DecalHeader_Ascii(ByRef StreamWrite As IO.StreamWriter)
        StreamWrite.Write(Me.Name)
        StreamWrite.Write(" ")
        Select Case Me.Units
            Case Units.Metric, Units.Millimeters
                StreamWrite.Write("M")
            Case Units.Mils
                StreamWrite.Write("I")
        End Select
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Me.X))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Me.Y))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Me.Num_Pieces))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Me.Num_Terminals))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Me.Num_Padstacks))
        ' Texts and labels are positional, so the text count is written whenever labels exist,
        ' even if it is 0, and the label count only when it is nonzero. Example: 0 texts and 2
        ' labels end the line with "0 2"; 3 texts and no labels end it with "3".
        If Me.Num_Texts <> 0 Or Me.Num_Labels <> 0 Then
            StreamWrite.Write(" ")
            StreamWrite.Write(Convert.ToString(Me.Num_Texts))
        End If
        If Me.Num_Labels <> 0 Then
            StreamWrite.Write(" ")
            StreamWrite.Write(Convert.ToString(Me.Num_Labels))
        End If
        StreamWrite.WriteLine()
    End Sub
    ''' <summary>
    ''' Reads the header for the decal's Version, then exactly as many records per section as the
    ''' header announced. Library files order them attributes, labels, pieces, texts; ASCII files
    ''' order them pieces, texts, labels. Both layouts end with pins, then padstacks. Versions that
    ''' are neither library nor ASCII throw before anything is read.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        If PadsFunctions.IsLibrary(Me.Version) Then
            Read_DecalHeader_Library(MyLine, Parser)
        ElseIf PadsFunctions.IsAscii(Me.Version) Then
            Read_DecalHeader_Ascii(MyLine, Parser)
        Else
            Throw New Exception()
        End If
        Dim x As Integer
        ' The version is tested a second time to choose the section order that matches the header
        ' just read.
        If PadsFunctions.IsLibrary(Me.Version) Then
            For x = 1 To Me.ppd_nAttributes
                Parser.Eat_White_Space(MyLine)
                ' Blank lines are skipped until MyLine holds text. MyLine is passed by reference
                ' so that each record's Read can move it on to the next line.
                Do While MyLine = ""
                    MyLine = Parser.ReadLine
                Loop
                Dim Attribute As New PadsAttribute(Format, ReadUnits, StoreUnits, ExtractUnits)
                Attribute.Read(MyLine, Parser)
                Me.Add(Attribute)
            Next
            For x = 1 To Me.ppd_nLabels
                Parser.Eat_White_Space(MyLine)
                Do While MyLine = ""
                    MyLine = Parser.ReadLine
                Loop
                Dim Label As New PadsLabel(Format, ReadUnits, StoreUnits, ExtractUnits)
                Label.Read(MyLine, Parser, Me.Version)
                Me.Add(Label)
            Next
            For x = 1 To Me.ppd_nPieces
                Parser.Eat_White_Space(MyLine)
                Do While MyLine = ""
                    MyLine = Parser.ReadLine
                Loop
                Dim Piece As New PadsPiece(Format, ReadUnits, StoreUnits, ExtractUnits)
                Piece.Read(MyLine, Parser, Me.Version)
                Me.Add(Piece)
            Next
            For x = 1 To Me.ppd_nText
                Parser.Eat_White_Space(MyLine)
                Do While MyLine = ""
                    MyLine = Parser.ReadLine
                Loop
                Dim Text As New PadsText(Format, ReadUnits, StoreUnits, ExtractUnits)
                Text.Read(MyLine, Parser, Me.Version)
                Me.Add(Text)
            Next
        ElseIf PadsFunctions.IsAscii(Me.Version) Then
            For x = 1 To Me.ppd_nPieces
                Parser.Eat_White_Space(MyLine)
                Do While MyLine = ""
                    MyLine = Parser.ReadLine
                Loop
                Dim Piece As New PadsPiece(Format, ReadUnits, StoreUnits, ExtractUnits)
                Piece.Read(MyLine, Parser, Me.Version)
                Me.Add(Piece)
            Next
            For x = 1 To Me.ppd_nText
                Parser.Eat_White_Space(MyLine)
                Do While MyLine = ""
                    MyLine = Parser.ReadLine
                Loop
                Dim Text As New PadsText(Format, ReadUnits, StoreUnits, ExtractUnits)
                Text.Read(MyLine, Parser, Me.Version)
                Me.Add(Text)
            Next
            For x = 1 To Me.ppd_nLabels
                Parser.Eat_White_Space(MyLine)
                Do While MyLine = ""
                    MyLine = Parser.ReadLine
                Loop
                Dim Label As New PadsLabel(Format, ReadUnits, StoreUnits, ExtractUnits)
                Label.Read(MyLine, Parser, Me.Version)
                Me.Add(Label)
            Next
        End If
        ' Pins and padstacks are read the same way for both layouts. They are added in file order,
        ' which FindPin and UnrollPadstacks later treat as pin order.
        For x = 1 To Me.ppd_nPins
            'Read Each Pin.
            Parser.Eat_White_Space(MyLine)
            Do While MyLine = ""
                MyLine = Parser.ReadLine
            Loop
            Dim Pin As New PadsPin(Format, ReadUnits, StoreUnits, ExtractUnits)
            Pin.Read(MyLine, Parser, Me.Version)
            Me.Add(Pin)
        Next
        For x = 1 To Me.ppd_nPadstacks
            'Read Each Padstack.
            Parser.Eat_White_Space(MyLine)
            Do While MyLine = ""
                MyLine = Parser.ReadLine
            Loop
            Dim Padstack As New PadsPadstack(Format, ReadUnits, StoreUnits, ExtractUnits)
            Padstack.Read(MyLine, Parser, Me.Version)
            Me.Add(Padstack)
        Next
        Return True
    End Function
    ''' <summary>
    ''' Runs HandleInvalidPads first, so writing can change the decal, for example by unrolling the
    ''' padstacks or adding pieces. The header written next counts the lists after that change.
    ''' </summary>
    Public Overloads Sub Write(ByRef StreamWrite As IO.StreamWriter, ByVal MaxLength As Double, ByVal MaxWidth As Double)
        Me.HandleInvalidPads(MaxLength, MaxWidth, Me.Version)
        If PadsFunctions.IsLibrary(Me.Version) Then
            Me.Write_DecalHeader_Library(StreamWrite)
        ElseIf PadsFunctions.IsAscii(Me.Version) Then
            Me.Write_DecalHeader_Ascii(StreamWrite)
        Else
            Throw New Exception()
        End If
        ' Section order mirrors Read for the same version, so a written decal can be read back
        ' section by section.
        If PadsFunctions.IsLibrary(Me.Version) Then
            If Not Me.Attributes Is Nothing Then
                Dim Attribute As PadsAttribute
                For Each Attribute In Me.Attributes
                    Attribute.Write(StreamWrite)
                Next
            End If
            If Not Me.Labels Is Nothing Then
                Dim Label As PadsLabel
                For Each Label In Me.Labels
                    Label.Write(StreamWrite, Me.Version)
                Next
            End If
            If Not Me.Pieces Is Nothing Then
                Dim Piece As PadsPiece
                For Each Piece In Me.Pieces
                    Piece.Write(StreamWrite, Me.Version)
                Next
            End If
            If Not Me.Texts Is Nothing Then
                Dim PadsText As PadsText
                For Each PadsText In Me.Texts
                    PadsText.Write(StreamWrite, Me.Version)
                Next
            End If
        Else
            If Not Me.Pieces Is Nothing Then
                Dim Piece As PadsPiece
                For Each Piece In Me.Pieces
                    Piece.Write(StreamWrite, Me.Version)
                Next
            End If
            If Not Me.Texts Is Nothing Then
                Dim Text As PadsText
                For Each Text In Me.Texts
                    Text.Write(StreamWrite, Me.Version)
                Next
            End If
            If Not Me.Labels Is Nothing Then
                Dim Label As PadsLabel
                For Each Label In Me.Labels
                    Label.Write(StreamWrite, Me.Version)
                Next
            End If
        End If

        ' Pins and padstacks come last in both layouts, as Read expects.
        If Not Me.Pins Is Nothing Then
            Dim Pin As PadsPin
            For Each Pin In Me.Pins
                Pin.Write(StreamWrite, Me.Version)
            Next
        End If

        If Not Me.Padstacks Is Nothing Then
            Dim PadStack As PadsPadstack
            For Each PadStack In Me.Padstacks
                PadStack.Write(StreamWrite, Me.Version)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Passes the format and the read, store and extract units to PCBAtom. The child lists start as
    ''' Nothing until the first Add or Read.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
