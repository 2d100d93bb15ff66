' Holds one footprint's symbol, obstacles and texts, converts it between an XCAM land pattern and
' the layout-side types, and writes it to a script stream. Import builds the symbol first and then
' sends each pin's artworks and the pattern's own artworks through ImportArtworks. That step turns
' shapes into obstacles, sometimes adding a companion copy right after one, and turns text artwork
' into text objects. Export reverses this: it creates pins with padstacks built from each pin's
' thru layers, then exports obstacles, collapsing adjacent companion pairs into one artwork, then
' texts. Sizes and coordinates move between the layout values and the millimetre land pattern by a
' factor of 1,000,000.
Option Compare Text

Imports XCAMDLL
Imports PrilaRo
Imports System.IO



Public Class OrcadLayoutPart

#Region "Properties"
    ''' <summary>
    ''' The symbol this part was imported from or will export. ImportArtworks hands it to every
    ''' obstacle and text, so it must be set before any artworks are imported.
    ''' </summary>
    Private _Symbol As OrcadLayoutSymbol
    ''' <summary>
    ''' Obstacles in import order, Nothing until the first Add. Export relies on each companion copy
    ''' sitting directly after the obstacle it was made from.
    ''' </summary>
    Private _Obstacles As List(Of OrcadLayoutObstacle)
    ''' <summary>
    ''' Texts, Nothing until the first Add, so callers should use NumText or test for Nothing before
    ''' iterating.
    ''' </summary>
    Private _Texts As List(Of OrcadLayoutText)

    Public Property Symbol() As OrcadLayoutSymbol
        Get
            Return Me._Symbol
        End Get
        Set(ByVal Value As OrcadLayoutSymbol)
            Me._Symbol = Value
        End Set
    End Property

    Public Property Obstacles() As List(Of OrcadLayoutObstacle)
        Get
            Return Me._Obstacles
        End Get
        Set(ByVal Value As List(Of OrcadLayoutObstacle))
            Me._Obstacles = Value
        End Set
    End Property


    Public Property Texts() As List(Of OrcadLayoutText)
        Get
            Return Me._Texts
        End Get
        Set(ByVal Value As List(Of OrcadLayoutText))
            Me._Texts = Value
        End Set
    End Property
#End Region
#Region "Add"
    ''' <summary>
    ''' Creates the obstacle list on first use, so a part that never received an obstacle keeps
    ''' Obstacles as Nothing rather than an empty list.
    ''' </summary>
    Public Sub Add(ByVal Obstacle As OrcadLayoutObstacle)


        If Me.Obstacles Is Nothing Then
            Me.Obstacles = New List(Of OrcadLayoutObstacle)
        End If

        Me.Obstacles.Add(Obstacle)
    End Sub

    ''' <summary>
    ''' Same lazy creation for the text list.
    ''' </summary>
    Public Sub Add(ByVal Text As OrcadLayoutText)


        If Me.Texts Is Nothing Then
            Me.Texts = New List(Of OrcadLayoutText)
        End If

        Me.Texts.Add(Text)
    End Sub
#End Region
#Region "Number"
    ''' <summary>
    ''' Returns 0 while the list has never been created, so callers need not test for Nothing;
    ''' NumText below follows the same rule.
    ''' </summary>
    Public Function NumObstacles() As Integer
        Dim _num As Integer = 0

        If Not (Me.Obstacles Is Nothing) Then
            _num = Me.Obstacles.Count
        End If

        Return _num
    End Function

    Public Function NumText() As Integer
        Dim _num As Integer = 0

        If Not (Me.Texts Is Nothing) Then
            _num = Me.Texts.Count
        End If

        Return _num
    End Function

    ''' <summary>
    ''' A part has exactly one symbol slot, so this is constant even while Symbol is Nothing.
    ''' </summary>
    Public Function NumSymbols() As Integer
        Return 1
    End Function
#End Region
#Region "Import"

    ''' <summary>
    ''' Converts a list of artworks into obstacles and texts placed relative to Origin and tagged
    ''' with PinNumber, which is 0 for artworks that belong to the whole pattern. Artworks on any of
    ''' the four keepout layers are skipped, as are types other than the five shapes and text. A
    ''' Nothing list does nothing.
    ''' </summary>
    Public Sub ImportArtworks(ByVal Origin As XCAMPoint, ByVal Artworks As List(Of XCAMArtwork), ByVal PinNumber As Integer)
        Dim oLayer As String
        Dim Obstacle As OrcadLayoutObstacle

        If Not (Artworks Is Nothing) Then
            For Each xArtwork As XCAMArtwork In Artworks
                'figure out the type
                oLayer = xArtwork.DetermineLayer
                ' Under Option Compare Text these string comparisons ignore case, so "top" and
                ' "TOP" take the same path.
                If ((xArtwork.Type = XCAMArtworkType.Circle) Or (xArtwork.Type = XCAMArtworkType.Square) Or (xArtwork.Type = XCAMArtworkType.Rectangle) Or (xArtwork.Type = XCAMArtworkType.Line) Or (xArtwork.Type = XCAMArtworkType.Poly)) And (Not (oLayer = "KEEPOUT OPP SIDE")) And (Not (oLayer = "KEEPOUT ALL LAYERS")) And (Not (oLayer = "KEEPOUT TOP SIDE")) And (Not (oLayer = "KEEPOUT INNER LAYERS")) Then
                    ' A shape on TOP or BOTTOM also gets a soldermask obstacle. The artwork's
                    ' layer is switched for that import and then restored, so the main obstacle
                    ' below still uses the copper layer. Example: a TOP rectangle yields a
                    ' SOLDERMASK TOP obstacle followed by a TOP obstacle.
                    If (oLayer = "TOP") Or (oLayer = "BOTTOM") Then
                        Select Case oLayer
                            Case "TOP"
                                xArtwork.SetLayer("SOLDERMASK TOP")
                            Case "BOTTOM"
                                xArtwork.SetLayer("SOLDERMASK BOTTOM")
                        End Select
                        Obstacle = New OrcadLayoutObstacle
                        Obstacle.Import(Origin, xArtwork, Symbol, PinNumber)
                        Me.Add(Obstacle)
                        ' The restore is needed because xArtwork belongs to the caller's land
                        ' pattern and the second Import below must read the original layer.
                        xArtwork.SetLayer(oLayer)
                    End If

                    Obstacle = New OrcadLayoutObstacle
                    Obstacle.Import(Origin, xArtwork, Symbol, PinNumber)
                    Me.Add(Obstacle)
                    ' A silkscreen-top obstacle is followed immediately by an assembly-top copy.
                    ' Export recognises this adjacent pair by equal vertexes and emits a single
                    ' artwork for it.
                    If (Obstacle.Layer = OrcadLayer.SSTop) Then
                        Dim Inverse As New OrcadLayoutObstacle(Obstacle)
                        Inverse.Layer = OrcadLayer.AsyTop
                        Me.Add(Inverse)
                    End If
                    If (Obstacle.Layer = OrcadLayer.SSBot) Then
                        Dim Inverse As New OrcadLayoutObstacle(Obstacle)
                        Inverse.Layer = OrcadLayer.AsyBot
                        Me.Add(Inverse)
                    End If
                    ' A courtyard shape that is not text is moved to Top and followed by a
                    ' courtyard Detail copy with the same vertexes. The copy is taken after the
                    ' move and then given the courtyard layer back.
                    If (Obstacle.Layer = OrcadLayer.Courtyard) And (Not (Obstacle.ObstacleType = OrcadLayoutObstacleType.Text)) Then
                        Obstacle.Layer = OrcadLayer.Top
                        'create a copy of this artwork with the courtyard layer on it
                        Dim CopyArtwork As New OrcadLayoutObstacle(Obstacle)
                        CopyArtwork.Layer = OrcadLayer.Courtyard
                        CopyArtwork.ObstacleType = OrcadLayoutObstacleType.Detail
                        Me.Add(CopyArtwork)
                    End If
                    ' Assembly-value-top shapes are kept but placed on Top.
                    If (Obstacle.Layer = OrcadLayer.AsyValTop) Then
                        Obstacle.Layer = OrcadLayer.Top
                    End If
                ElseIf (xArtwork.Type = XCAMArtworkType.Text) And (Not (oLayer = "KEEPOUT OPP SIDE")) And (Not (oLayer = "KEEPOUT ALL LAYERS")) And (Not (oLayer = "KEEPOUT TOP SIDE")) And (Not (oLayer = "KEEPOUT INNER LAYERS")) Then
                    ' The text branch reads the artwork as XCAMTextArtwork. The text gets the
                    ' part's symbol, so it is written against the same symbol as the obstacles.
                    Dim xTextArtwork As XCAMTextArtwork = xArtwork
                    Dim oText As New OrcadLayoutText
                    oText.Import(xTextArtwork)
                    oText.Symbol = Me.Symbol
                    Me.Add(oText)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Replaces any earlier Symbol but appends to the existing obstacle and text lists, so
    ''' importing twice into one part accumulates artworks. Pin artworks are imported before the
    ''' pattern's own artworks.
    ''' </summary>
    Public Sub Import(ByVal xLandPattern As XCAMLandPattern, ByVal ThruSection As OrcadLayoutThruSection, ByRef CurrentObstacleNumber As Integer, ByRef CurrentTextNumber As Integer)
        'Symbol
        '-------------------------------------------------------------------------
        Me.Symbol = New OrcadLayoutSymbol
        ' The symbol must be assigned before the artwork loops, because ImportArtworks passes
        ' Me.Symbol to each obstacle and text.
        Me.Symbol.Import(xLandPattern, ThruSection)

        'Pins and Artworks linked to the pins
        '-------------------------------------------------------------------------
        If Not (xLandPattern.Pins Is Nothing) Then
            If Not (xLandPattern.Pins.Pins Is Nothing) Then
                ' Pins are numbered from 1 in list order, and the counter advances even for pins
                ' with no artworks, so a pin's number matches its position. For example, the third
                ' pin is 3 even if the second had no artwork.
                Dim CurrentPinNumber As Integer = 1
                For Each xPin As XCAMPin In xLandPattern.Pins.Pins
                    'for each pin there is an artwork linked to it
                    If Not (xPin.Artworks Is Nothing) Then
                        ' Pin artworks are placed relative to the pin's own X/Y.
                        Me.ImportArtworks(New XCAMPoint(xPin.X, xPin.Y), xPin.Artworks, CurrentPinNumber)
                    End If
                    CurrentPinNumber += 1
                Next
            End If
        End If

        If Not (xLandPattern.Artworks Is Nothing) Then
            Dim Artworks As XCAMArtworks = xLandPattern.Artworks
            ' Artworks owned by the pattern itself use origin (0,0) and pin number 0.
            ' GenerateArtwork later reads 0 as "add to the land pattern, not to a pin".
            Me.ImportArtworks(New XCAMPoint(0, 0), Artworks.Artworks, 0)
        End If
    End Sub
#End Region
#Region "Export"
    ''' <summary>
    ''' Picks a family code from the symbol name by prefix, and the first matching test wins. For
    ''' example, "PDIP14" gives "DIP" and "XTAL4" gives "OSC". An unmatched name such as "SOIC8"
    ''' falls through to its first three characters, "SOI". StartsWith is not governed by Option
    ''' Compare, so these prefix tests are case-sensitive. On the fallback path the name needs at
    ''' least three characters or Substring throws.
    ''' </summary>
    Private Function DetermineFamily(ByVal Name As String) As String
        If Name.StartsWith("BREAKAWAY") Then
            Return "TAB"
        ElseIf (Name.StartsWith("CDIP") = True) Or (Name.StartsWith("PDIP") = True) Then
            Return "DIP"
        ElseIf (Name.StartsWith("CPGA") = True) Then
            Return "PGA"
        ElseIf (Name.StartsWith("RELAY") = True) Then
            Return "RLY"
        ElseIf (Name.StartsWith("DO") = True) Then
            Return "DIO"
        ElseIf (Name.StartsWith("FIL") = True) Then
            Return "IND"
        ElseIf (Name.StartsWith("MISC") = True) Then
            Return "DIP"
        ElseIf (Name.StartsWith("SW") = True) Then
            Return "SWI"
        ElseIf (Name.StartsWith("THERM") = True) Then
            Return "RES"
        ElseIf (Name.StartsWith("SPKR") = True) Then
            Return "LS"
        ElseIf (Name.StartsWith("VAR") = True) Then
            Return "DIO"
        ElseIf (Name.StartsWith("XFMR") = True) Then
            Return "XFR"
        ElseIf (Name.StartsWith("XDCR") = True) Then
            Return "ANA"
        ElseIf (Name.StartsWith("TP") = True) Then
            Return "TP"
        ElseIf (Name.StartsWith("XTAL") = True) Then
            Return "OSC"
        ElseIf (Name.StartsWith("PAD") = True) Or (Name.StartsWith("SLOT") = True) Then
            Return "MTG"
        ElseIf (Name.StartsWith("MIC") = True) Then
            Return "UND"
        ElseIf (Name.StartsWith("MOLEX") = True) Then
            Return "CON"
        Else
            Return Name.Substring(0, 3)
        End If
    End Function

    ''' <summary>
    ''' Maps a thru-layer index to an XCAM layer name: 0 is TOP, 1 is BOTTOM, 2 and 3 are both INNER
    ''' LAYERS, and 4 to 7 are soldermask and pastemask top and bottom. Any other index returns
    ''' Nothing.
    ''' </summary>
    Private Function MapThruLayer(ByVal LayerNumber As Integer) As String
        Dim TempString As String = Nothing

        Select Case LayerNumber
            Case 0
                TempString = "TOP"
            Case 1
                TempString = "BOTTOM"
            Case 2
                TempString = "INNER LAYERS"
            Case 3
                TempString = "INNER LAYERS"
            Case 4
                TempString = "SOLDERMASK TOP"
            Case 5
                TempString = "SOLDERMASK BOTTOM"
            Case 6
                TempString = "PASTEMASK TOP"
            Case 7
                TempString = "PASTEMASK BOTTOM"
        End Select

        Return TempString
    End Function

    ''' <summary>
    ''' Builds the primitive for one thru layer's pad and registers it with the land pattern. It
    ''' then either attaches the primitive to a pad already in xPads for the same mapped layer, or
    ''' returns a new filled pad. It returns Nothing when the layer has no pad, the pad is not a
    ''' circle, square or rectangle, or an existing pad was reused, so the caller adds only
    ''' genuinely new pads.
    ''' </summary>
    Private Function GeneratePad(ByVal LayerNumber As Integer, ByVal oThruLayer As OrcadLayoutThruLayer, ByRef xLandPattern As XCAMLandPattern, ByRef xPads As List(Of XCAMPad)) As XCAMPad
        Dim TempPad As XCAMPad = Nothing
        Dim TempPad2 As XCAMPad

        'pass the layer number to this function. convert that to xcam language
        'also check if a pad already exists for that layer
        'if it does just add a primative to that pad
        'if it doesnt create a new pad with that layer

        If Not (oThruLayer.Pad Is Nothing) Then
            Dim oPad As OrcadLayoutPad = oThruLayer.Pad
            ' All three shape branches follow the same order: create the primitive, register it
            ' with the land pattern, then look up the pad by mapped layer name.
            If (oPad.Type = OrcadPadType.Circle) Then
                Dim RoundPad As OrcadLayoutRoundPad = oPad
                Dim TempCircle As New XCAMCircle(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                ' The radius is scaled by 1/1,000,000 and doubled; for example, a radius of 500000
                ' gives a 1.0 mm diameter.
                TempCircle.Diameter = RoundPad.Radius / 1000000 * 2
                xLandPattern.Add(TempCircle)
                ' Layers 2 and 3 both map to INNER LAYERS, so for layer 3 the pad made for layer 2
                ' is found here and only its primitive is replaced.
                TempPad2 = FindPad(xPads, MapThruLayer(LayerNumber))
                If Not (TempPad2 Is Nothing) Then
                    TempPad2.Primitive = TempCircle
                    'just add the primitive, we already added the pad to the list
                Else
                    TempPad = New XCAMPad(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                    TempPad.Layer = MapThruLayer(LayerNumber)
                    TempPad.Filled = True
                    TempPad.Primitive = TempCircle
                End If
            ElseIf (oPad.Type = OrcadPadType.Square) Then
                Dim oSquarePad As OrcadLayoutSquarePad = oPad
                Dim TempSquare As New XCAMSquare(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                ' Size is doubled like a radius, so the stored value acts as half the side; 250000
                ' yields a 0.5 mm square.
                TempSquare.Size = oSquarePad.Size / 1000000 * 2
                xLandPattern.Add(TempSquare)
                TempPad2 = FindPad(xPads, MapThruLayer(LayerNumber))
                If Not (TempPad2 Is Nothing) Then
                    TempPad2.Primitive = TempSquare
                    'just add the primitive, we already added the pad to the list
                Else
                    TempPad = New XCAMPad(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                    TempPad.Layer = MapThruLayer(LayerNumber)
                    TempPad.Filled = True
                    TempPad.Primitive = TempSquare
                End If
            ElseIf (oPad.Type = OrcadPadType.Rectangle) Then
                Dim oSquarePad As OrcadLayoutRectPad = oPad
                Dim TempRectangle As New XCAMRectangle(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                ' Both dimensions are doubled as half-extents: Dimension1 gives Length and
                ' Dimension2 gives Width, so 400000 and 250000 give 0.8 by 0.5 mm.
                TempRectangle.Length = oSquarePad.Dimension1 / 1000000 * 2
                TempRectangle.Width = oSquarePad.Dimension2 / 1000000 * 2

                xLandPattern.Add(TempRectangle)

                TempPad2 = FindPad(xPads, MapThruLayer(LayerNumber))
                If Not (TempPad2 Is Nothing) Then
                    TempPad2.Primitive = TempRectangle
                    'just add the primitive, we already added the pad to the list
                Else
                    TempPad = New XCAMPad(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                    TempPad.Layer = MapThruLayer(LayerNumber)
                    TempPad.Filled = True
                    TempPad.Primitive = TempRectangle
                End If
            End If
        End If


        Return TempPad
    End Function

    ''' <summary>
    ''' Predicate for List.Find. It cannot take the layer as an argument, so it reads PadLayerName,
    ''' which FindPad sets just before searching. Under Option Compare Text the match ignores case.
    ''' </summary>
    Private Function PadLayerNameMatch(ByVal Pad As XCAMPad) As Boolean
        PadLayerNameMatch = False
        If Pad.Layer = PadLayerName Then PadLayerNameMatch = True
    End Function

    ''' <summary>
    ''' Shared by FindPad and PadLayerNameMatch; it holds the layer name of the search in progress.
    ''' </summary>
    Private PadLayerName As String = ""
    ''' <summary>
    ''' Returns the first pad whose layer equals LayerName, or Nothing when none matches or xPads is
    ''' Nothing.
    ''' </summary>
    Private Function FindPad(ByVal xPads As List(Of XCAMPad), ByVal LayerName As String) As XCAMPad
        FindPad = Nothing

        If Not (xPads Is Nothing) Then
            PadLayerName = LayerName
            FindPad = xPads.Find(AddressOf PadLayerNameMatch)
        End If
    End Function

    ''' <summary>
    ''' Rebuilds xPads in a fixed layer order: TOP, INNER LAYERS, BOTTOM, SOLDERMASK TOP,
    ''' DOCUMENTATION, ASSEMBLY TOP, SOLDERMASK BOTTOM, ASSEMBLY BOTTOM. For each name the first
    ''' matching pad is moved to the new list. If nothing matched, the result is Nothing.
    ''' </summary>
    Private Sub SortPads(ByRef xPads As List(Of XCAMPad))
        '**************************************************************************************************************************************************************************************************
        'this function will order the pads in the pad stack so they can be exported properly (otherwise the pins grid doesnt show properly)
        '**************************************************************************************************************************************************************************************************
        Dim TempList As New List(Of XCAMPad)
        Dim XCAMLayers() As String = New String(7) {"TOP", "INNER LAYERS", "BOTTOM", "SOLDERMASK TOP", "DOCUMENTATION", "ASSEMBLY TOP", "SOLDERMASK BOTTOM", "ASSEMBLY BOTTOM"}
        Dim Counter As Integer = 0
        Dim TempArtwork As XCAMPad
        Dim PadList As List(Of XCAMPad) = Nothing
        For Counter = 0 To XCAMLayers.Length - 1
            TempArtwork = FindPad(xPads, XCAMLayers(Counter))
            If Not (TempArtwork Is Nothing) Then
                If (PadList Is Nothing) Then PadList = New List(Of XCAMPad)
                PadList.Add(TempArtwork)
                Call xPads.Remove(TempArtwork)
            End If
        Next
        ' The ByRef argument is replaced with the new list. The old list, now without the moved
        ' pads, is no longer referenced by the caller.
        xPads = PadList
    End Sub

    ''' <summary>
    ''' Builds the padstack for one pin from its thru layers, indexed from 0. Index 2 gets an
    ''' antipad and thermal, index 12 is the drill that becomes a hole on xPin, index 13 is skipped,
    ''' and every other index goes through GeneratePad. The result is never Nothing and always
    ''' carries PinNum.
    ''' </summary>
    Public Function ExportPadstack(ByVal oThru As OrcadLayoutThru,
                                   ByRef xLandPattern As XCAMLandPattern,
                                   ByRef xPin As XCAMPin,
                                   ByVal PinNum As Integer) As XCAMPadstack
        Dim PadList As List(Of XCAMPad)
        Dim TempPadStack As XCAMPadstack = Nothing
        PadList = Nothing

        For CurrentLayer As Integer = 0 To oThru.ThruLayers.Count - 1
            Dim TempPad As XCAMPad
            Select Case CurrentLayer
                ' Index 2 maps to INNER LAYERS. A round pad here becomes the antipad and thermal
                ' of that layer's pad, and the pad is created if it is not in PadList yet.
                Case 2
                    '2 is assembly top
                    Dim oThruLayer As OrcadLayoutThruLayer = oThru.ThruLayers(CurrentLayer)
                    If Not (oThruLayer.Pad Is Nothing) Then
                        If (oThruLayer.Pad.Type = OrcadPadType.Circle) Then
                            Dim oRoundPad As OrcadLayoutRoundPad = oThruLayer.Pad
                            Dim xAntipad As New XCAMAntipad(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                            xAntipad.Size = oRoundPad.Radius / 1000000 * 2

                            xLandPattern.Add(xAntipad)

                            Dim xThermal As New XCAMThermal(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                            xThermal.OuterDiameter = xAntipad.Size
                            ' The inner diameter is 0.35 mm less than the outer, rounded to two
                            ' places; a radius of 900000 gives a 1.8 mm antipad and a 1.45 mm
                            ' inner diameter.
                            xThermal.InnerDiameter = Math.Round(xThermal.OuterDiameter - 0.35, 2)
                            xThermal.Spokes = 4
                            xThermal.SpokeAngle = 45
                            xThermal.SpokeWidth = 0.4


                            xLandPattern.Add(xThermal)

                            ' Index 2 is processed before index 3, so the INNER LAYERS pad is
                            ' normally created here, and GeneratePad later attaches index 3's
                            ' primitive to it.
                            TempPad = FindPad(PadList, MapThruLayer(CurrentLayer))
                            If (TempPad Is Nothing) Then
                                TempPad = New XCAMPad(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                                TempPad.Layer = MapThruLayer(CurrentLayer)
                                TempPad.Filled = True
                                If (PadList Is Nothing) Then PadList = New List(Of XCAMPad)
                                PadList.Add(TempPad)
                            End If
                            TempPad.Antipad = xAntipad
                            TempPad.Thermal = xThermal
                        End If
                    End If
                ' Only a round drill pad gives a hole. For any other shape, a missing pad or a
                ' zero radius, oDiameter stays 0 and no hole is added.
                Case 12
                    'this is a drill
                    Dim oThruLayer As OrcadLayoutThruLayer = oThru.ThruLayers(CurrentLayer)
                    Dim oDiameter As Double = 0
                    If Not (oThruLayer.Pad Is Nothing) Then
                        If (oThruLayer.Pad.Type = OrcadPadType.Circle) Then
                            Dim oRoundPad As OrcadLayoutRoundPad = oThruLayer.Pad
                            'this is the padstack origin
                            'A drill needs to be added to the whole package
                            oDiameter = oRoundPad.Radius / 1000000 * 2
                        End If
                    End If
                    If Not (oDiameter = 0) Then
                        Dim xHole As New XCAMHole(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                        Dim xCircle As New XCAMCircle(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)

                        xCircle.Diameter = oDiameter

                        xLandPattern.Add(xCircle)

                        xHole.Primitive = xCircle
                        ' The hole is plated unless the thru is explicitly marked non-plated.
                        If (oThru.NonPlated = OrcadLayoutBoolean._On) Then
                            xHole.Plated = False
                        Else
                            xHole.Plated = True
                        End If

                        ' The drill goes on the pin itself, not into the padstack.
                        xPin.Add(xHole)
                    End If
                Case 13
                    'ignore the assembly bottom
                Case Else
                    ' GeneratePad returns Nothing when it reused an existing pad, so only new pads
                    ' are appended. A new soldermask pad is then copied onto the matching assembly
                    ' layer with the same geometry.
                    TempPad = GeneratePad(CurrentLayer, oThru.ThruLayers(CurrentLayer), xLandPattern, PadList)

                    If Not (TempPad Is Nothing) Then
                        If (PadList Is Nothing) Then PadList = New List(Of XCAMPad)
                        PadList.Add(TempPad)

                        'add it to the assembly layer if it was solder mask
                        If (TempPad.Layer = "SOLDERMASK TOP") Then
                            Dim TempPad6 As New XCAMPad(TempPad)
                            TempPad6.Layer = "ASSEMBLY TOP"
                            If (PadList Is Nothing) Then PadList = New List(Of XCAMPad)
                            PadList.Add(TempPad6)
                        End If
                        If (TempPad.Layer = "SOLDERMASK BOTTOM") Then
                            Dim TempPad6 As New XCAMPad(TempPad)
                            TempPad6.Layer = "ASSEMBLY BOTTOM"
                            If (PadList Is Nothing) Then PadList = New List(Of XCAMPad)
                            PadList.Add(TempPad6)
                        End If
                    End If
            End Select
        Next

        'sort the pads so that the pin grid displays properly
        SortPads(PadList)

        ' Sorting runs before the padstack is built, so pads enter it in the order the pin grid
        ' expects; after sorting, PadList may be Nothing.
        If Not (PadList Is Nothing) Then
            Dim ThePadList As List(Of XCAMPad) = PadList


            For Each TempPad As XCAMPad In ThePadList

                ' The padstack is created on the first pad. The Else branch creates an empty one
                ' so the pin number can still be added.
                If (TempPadStack Is Nothing) Then
                    TempPadStack = New XCAMPadstack(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                End If
                TempPadStack.Add(TempPad) 'this will add the pad to the padstack
            Next
        Else
            'there is no padstack for this
            TempPadStack = New XCAMPadstack(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
        End If
        'add the pin number to the padstack
        TempPadStack.Add(PinNum)
        ' Every path reaches here with a padstack tagged with PinNum.
        Return TempPadStack
    End Function
#End Region
#Region "Generate Artworks"
    ''' <summary>
    ''' Returns the angle in degrees, from 0 to 360, of a point seen from the center, measured from
    ''' the positive X axis. Acos covers only 0 to 180, so points below the center (negative Y
    ''' offset) become 360 minus the angle. For example, offset (0, -1) gives Acos(0) = 90, returned
    ''' as 270, and offset (-1, 0) gives 180.
    ''' </summary>
    Private Function DetermineAngle(ByVal StartPointX As Double, ByVal StartPointY As Double, ByVal CenterX As Double, ByVal CenterY As Double) As Double
        Dim Angle As Double
        Dim Temp As Double

        Temp = Math.Sqrt(Math.Pow(StartPointX - CenterX, 2) + Math.Pow(StartPointY - CenterY, 2))

        Angle = Math.Acos((StartPointX - CenterX) / Temp) * 180 / Math.PI

        'need to translate this angle to the proper angle
        If ((StartPointX - CenterX >= 0) And (StartPointY - CenterY >= 0)) Or ((StartPointX - CenterX <= 0) And (StartPointY - CenterY >= 0)) Then
            Return Angle
        ElseIf ((StartPointX - CenterX >= 0) And (StartPointY - CenterY <= 0)) Or ((StartPointX - CenterX <= 0) And (StartPointY - CenterY <= 0)) Then
            Return (360 - Angle)
        End If
    End Function

    ''' <summary>
    ''' Turns a vertex list into a poly of relative line and arc segments anchored at the first
    ''' vertex. An arc is recognised when the vertex after next has a rotation direction and the
    ''' next one has none; the next vertex is then the center and the following one the arc end. At
    ''' least one vertex is required, since the first is read before the loop.
    ''' </summary>
    Private Sub GeneratePoly(ByRef xLandPattern As XCAMLandPattern,
                             ByVal xVertexes As List(Of XCAMVertex),
                             ByVal Layer As Integer,
                             ByVal LineWidth As Double,
                             ByVal oObstacle As OrcadLayoutObstacle)
        Dim StartPointX As Double = xVertexes(0).X
        Dim StartPointY As Double = xVertexes(0).Y
        Dim xVertex0 As XCAMVertex
        Dim xVertex1 As XCAMVertex
        Dim xVertex2 As XCAMVertex
        Dim Counter As Integer


        Dim xPoly As New XCAMPoly(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
        Counter = 0
        Dim Finished As Boolean = False


        ' Trace for four plain vertexes: at counters 0 and 1 lines are added, then at counter 2
        ' only two remain and a forced line finishes. A single leftover vertex just ends the loop.
        While (Not (Counter = xVertexes.Count)) And (Not (Finished))
            If (Counter + 2 = xVertexes.Count) Then
                'there are only two left. create a line forced
                xVertex0 = xVertexes.Item(Counter)
                xVertex1 = xVertexes.Item(Counter + 1)
                Dim xLine As New XCAMLine(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                ' Each segment stores its end point relative to its own start, not as absolute
                ' coordinates.
                xLine.EndPointX = xVertex1.X - xVertex0.X
                xLine.EndPointY = xVertex1.Y - xVertex0.Y
                xPoly.Add(xLine)
                Finished = True
            ElseIf (Counter + 1 <> xVertexes.Count) Then
                xVertex0 = xVertexes.Item(Counter)
                xVertex1 = xVertexes.Item(Counter + 1)
                xVertex2 = xVertexes.Item(Counter + 2)
                'see if the next one is an arc
                If (xVertex2.RotationDirection <> Direction.None) And (xVertex1.RotationDirection = Direction.None) Then
                    'an arc
                    Dim xCircle As New XCAMCircle(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                    Dim Radius As Double
                    'this point comes before the last point
                    Radius = Math.Sqrt(Math.Pow(xVertex0.X - xVertex1.X, 2) + Math.Pow(xVertex0.Y - xVertex1.Y, 2))
                    xCircle.StartAngle = DetermineAngle(xVertex0.X, xVertex0.Y, xVertex1.X, xVertex1.Y)
                    ' SweepAngle first holds the end angle and is then turned into a signed sweep,
                    ' negative for clockwise. With start 90 and end 0, clockwise gives -90 and
                    ' counter-clockwise gives 0 + 360 - 90 = 270.
                    xCircle.SweepAngle = DetermineAngle(xVertex2.X, xVertex2.Y, xVertex1.X, xVertex1.Y)
                    If (xVertex2.RotationDirection = Direction.Clockwise) Then
                        If (xCircle.StartAngle >= xCircle.SweepAngle) Then
                            xCircle.SweepAngle = (xCircle.StartAngle - xCircle.SweepAngle) * -1
                        Else
                            xCircle.SweepAngle = (xCircle.StartAngle + 360 - xCircle.SweepAngle) * -1
                        End If
                    Else
                        If (xCircle.StartAngle <= xCircle.SweepAngle) Then
                            xCircle.SweepAngle = xCircle.SweepAngle - xCircle.StartAngle
                        Else
                            xCircle.SweepAngle = xCircle.SweepAngle + 360 - xCircle.StartAngle
                        End If
                    End If
                    xCircle.Diameter = Radius * 2
                    xPoly.Add(xCircle)
                    ' The arc also uses up the center vertex, so Counter advances by two in total
                    ' and the next segment starts at the arc end.
                    Counter = Counter + 1
                Else
                    'a line
                    Dim xLine As New XCAMLine(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                    xLine.EndPointX = xVertex1.X - xVertex0.X
                    xLine.EndPointY = xVertex1.Y - xVertex0.Y
                    xPoly.Add(xLine)
                End If
                Counter = Counter + 1
            Else
                'one point remaining. done with the poly
                Finished = True
            End If
        End While

        ' The poly primitive is registered with the land pattern before the artwork that
        ' references it.
        xLandPattern.Add(xPoly)
        Dim xPolyArtwork As New XCAMPolyArtwork(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
        xPolyArtwork.X = StartPointX
        xPolyArtwork.Y = StartPointY
        xPolyArtwork.Layer = MapOrcadLayerToXCAMLayer(Layer)
        xPolyArtwork.LineWidth = LineWidth
        xPolyArtwork.Primitive = xPoly

        ' Pin 0 means the obstacle belongs to the whole pattern. Otherwise the artwork is moved
        ' onto its pin with pin-relative coordinates, and it is not added anywhere if no pin with
        ' that number exists.
        If (oObstacle.Pin = 0) Then
            xLandPattern.Add(xPolyArtwork)
        Else
            Dim fPin As XCAMPin = xLandPattern.FindPin(oObstacle.Pin)
            If Not (fPin Is Nothing) Then
                xPolyArtwork.X = xPolyArtwork.X - fPin.X
                xPolyArtwork.Y = xPolyArtwork.Y - fPin.Y
                fPin.Add(xPolyArtwork)
            End If
            'This is for pads
        End If
    End Sub

    ''' <summary>
    ''' Courtyard obstacles map to "COURTYARD"; for every other layer the result is the one from
    ''' MapOrcadLayerToXCAMLayer.
    ''' </summary>
    Private Function DetermineLineLayer(ByVal Layer As Integer, ByVal Type As OrcadLayoutObstacleType) As String
        Dim TempString As String = Nothing
        If (Layer = OrcadLayer.Courtyard) Then
            TempString = "COURTYARD"
        Else
            If (Layer = OrcadLayer.Top) And (Type = OrcadLayoutObstacleType.Text) Then
                TempString = "KEEPOUT_ALL_LAYERS"
            Else
                TempString = MapOrcadLayerToXCAMLayer(Layer)
            End If
            TempString = MapOrcadLayerToXCAMLayer(Layer)
        End If
        Return TempString
    End Function

    ''' <summary>
    ''' A text-type obstacle on Top goes to the keepout-all-layers name; every other case uses the
    ''' general layer mapping.
    ''' </summary>
    Private Function DetermineCircleLayer(ByVal Layer As Integer, ByVal Type As OrcadLayoutObstacleType) As String
        Dim TempString As String = Nothing
        If (Layer = OrcadLayer.Top) And (Type = OrcadLayoutObstacleType.Text) Then
            TempString = "KEEPOUT_ALL_LAYERS"
        Else
            TempString = MapOrcadLayerToXCAMLayer(Layer)
        End If
        Return TempString
    End Function

    ''' <summary>
    ''' Same rule as DetermineCircleLayer, applied to rectangles and squares.
    ''' </summary>
    Private Function DetermineRectSquareLayer(ByVal Layer As Integer, ByVal Info As XCAMShapeInfo, ByVal Type As OrcadLayoutObstacleType) As String
        Dim TempString As String = Nothing
        If (Layer = OrcadLayer.Top) And (Type = OrcadLayoutObstacleType.Text) Then
            TempString = "KEEPOUT_ALL_LAYERS"
        Else
            TempString = MapOrcadLayerToXCAMLayer(Layer)
        End If
        Return TempString
    End Function

    ''' <summary>
    ''' Classifies the vertexes with the vertex generator, read as start point, center, angle and
    ''' end point, then builds the matching primitive and artwork. Each primitive is added to the
    ''' land pattern before its artwork. Artwork for pin 0 goes on the pattern; otherwise it goes on
    ''' the numbered pin with pin-relative coordinates, and it is not added if that pin is missing.
    ''' Polys go to GeneratePoly, and any other shape type produces nothing.
    ''' </summary>
    Public Sub GenerateArtwork(ByVal oObstacle As OrcadLayoutObstacle,
                               ByRef xLandPattern As XCAMLandPattern,
                               ByVal xVertexes As List(Of XCAMVertex),
                               ByVal Layer As Integer,
                               ByVal LineWidth As Double)
        Dim xVertexGenerator As New XCAMVertexGenerator
        Dim ShapeInfo As XCAMShapeInfo
        xVertexGenerator.Type = XCAMVertexType.StartPoint_Center_Angle_EndPoint
        ShapeInfo = xVertexGenerator.DetermineShape(xVertexes)
        Select Case ShapeInfo.PrimitiveType
            Case XCAMPrimitiveType.Line
                Dim xLineArtwork As New XCAMLineArtwork(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                Dim xVertex0 As XCAMVertex
                Dim xVertex1 As XCAMVertex
                Dim xLine As New XCAMLine(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                xVertex0 = xVertexes(0)
                xVertex1 = xVertexes(1)
                ' The line's position and end point come from ShapeInfo, not directly from the two
                ' vertexes read above.
                xLine.EndPointX = ShapeInfo.EndPointX
                xLine.EndPointY = ShapeInfo.EndPointY
                xLandPattern.Add(xLine)
                xLineArtwork.X = ShapeInfo.X
                xLineArtwork.Y = ShapeInfo.Y
                xLineArtwork.LineWidth = LineWidth
                xLineArtwork.Primitive = xLine
                xLineArtwork.Layer = DetermineLineLayer(Layer, oObstacle.ObstacleType)
                If oObstacle.Pin = 0 Then
                    xLandPattern.Add(xLineArtwork)
                Else
                    Dim fPin As XCAMPin = xLandPattern.FindPin(oObstacle.Pin)
                    If Not (fPin Is Nothing) Then
                        xLineArtwork.X = xLineArtwork.X - fPin.X
                        xLineArtwork.Y = xLineArtwork.Y - fPin.Y
                        fPin.Add(xLineArtwork)
                    End If
                    'This is for pads
                End If

            Case XCAMPrimitiveType.Circle
                Dim xCircle As New XCAMCircle(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                Dim xVertex0 As XCAMVertex
                Dim xVertex1 As XCAMVertex

                xVertex0 = xVertexes(0)
                xVertex1 = xVertexes(1)

                ' Vertex 1 is the center and vertex 0 a point on the circle, and the radius comes
                ' from whichever axis offset is nonzero. For example, (3,0) around center (1,0)
                ' gives diameter 4, and a point straight above the center uses the Y offset.
                If (xVertex1.X - xVertex0.X = 0) Then
                    xCircle.Diameter = Math.Abs(xVertex1.Y - xVertex0.Y) * 2
                Else
                    xCircle.Diameter = Math.Abs(xVertex1.X - xVertex0.X) * 2
                End If

                xLandPattern.Add(xCircle)

                Dim xCircleArtwork As New XCAMCircleArtwork(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)

                ' The circle artwork is placed at its center.
                xCircleArtwork.X = xVertex1.X
                xCircleArtwork.Y = xVertex1.Y
                xCircleArtwork.Layer = DetermineCircleLayer(Layer, oObstacle.ObstacleType)
                xCircleArtwork.LineWidth = LineWidth
                xCircleArtwork.Primitive = xCircle
                If oObstacle.Pin = 0 Then
                    xLandPattern.Add(xCircleArtwork)
                Else
                    Dim fPin As XCAMPin = xLandPattern.FindPin(oObstacle.Pin)
                    If Not (fPin Is Nothing) Then
                        xCircleArtwork.X = xCircleArtwork.X - fPin.X
                        xCircleArtwork.Y = xCircleArtwork.Y - fPin.Y
                        fPin.Add(xCircleArtwork)
                    End If
                    'This is for pads for that pin
                End If
            Case XCAMPrimitiveType.Rectangle
                Dim xRectangleArtwork As New XCAMRectangleArtwork(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                Dim xRectangle As New XCAMRectangle(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                Dim xVertex0 As XCAMVertex = xVertexes(0)
                Dim xVertex1 As XCAMVertex = xVertexes(1)

                ' Size, corner data and position all come from ShapeInfo rather than from the raw
                ' vertexes.
                xRectangle.Length = ShapeInfo.Length
                xRectangle.Width = ShapeInfo.Width

                xRectangle.CornerLengths = ShapeInfo.CornerLengths
                xRectangle.CornerStyles = ShapeInfo.CornerStyles
                xRectangle.CornerSwitch = ShapeInfo.CornerSwitches

                xLandPattern.Add(xRectangle)

                xRectangleArtwork.X = ShapeInfo.X
                xRectangleArtwork.Y = ShapeInfo.Y
                xRectangleArtwork.LineWidth = LineWidth
                xRectangleArtwork.Primitive = xRectangle
                xRectangleArtwork.Layer = DetermineRectSquareLayer(Layer, ShapeInfo, oObstacle.ObstacleType)

                If oObstacle.Pin = 0 Then
                    xLandPattern.Add(xRectangleArtwork)
                Else
                    Dim fPin As XCAMPin = xLandPattern.FindPin(oObstacle.Pin)
                    If Not (fPin Is Nothing) Then
                        xRectangleArtwork.X = xRectangleArtwork.X - fPin.X
                        xRectangleArtwork.Y = xRectangleArtwork.Y - fPin.Y
                        fPin.Add(xRectangleArtwork)
                    End If
                    'This is for pads
                End If
            Case XCAMPrimitiveType.Square
                Dim xSquareArtwork As New XCAMSquareArtwork(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                Dim xSquare As New XCAMSquare(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                Dim xVertex0 As XCAMVertex = xVertexes(0)
                Dim xVertex1 As XCAMVertex = xVertexes(1)

                xSquare.Size = ShapeInfo.Size
                xSquare.CornerLengths = ShapeInfo.CornerLengths
                xSquare.CornerStyles = ShapeInfo.CornerStyles
                xSquare.CornerSwitch = ShapeInfo.CornerSwitches

                xLandPattern.Add(xSquare)

                xSquareArtwork.X = ShapeInfo.X
                xSquareArtwork.Y = ShapeInfo.Y
                xSquareArtwork.LineWidth = LineWidth
                xSquareArtwork.Primitive = xSquare
                xSquareArtwork.Layer = DetermineRectSquareLayer(Layer, ShapeInfo, oObstacle.ObstacleType)

                If oObstacle.Pin = 0 Then
                    xLandPattern.Add(xSquareArtwork)
                Else
                    Dim fPin As XCAMPin = xLandPattern.FindPin(oObstacle.Pin)
                    If Not (fPin Is Nothing) Then
                        xSquareArtwork.X = xSquareArtwork.X - fPin.X
                        xSquareArtwork.Y = xSquareArtwork.Y - fPin.Y
                        fPin.Add(xSquareArtwork)
                    End If
                    'This is for pads
                End If
            Case XCAMPrimitiveType.Poly
                GeneratePoly(xLandPattern, xVertexes, Layer, LineWidth, oObstacle)
        End Select
    End Sub

    ''' <summary>
    ''' Obstacles without vertexes produce nothing. The line width is scaled by 1/1,000,000, so
    ''' 200000 gives 0.2 mm.
    ''' </summary>
    Public Sub ExportObstacle(ByVal oObstacle As OrcadLayoutObstacle, ByRef xLandPattern As XCAMLandPattern)
        'need to convert the layer
        If (Not (oObstacle.Vertexes Is Nothing)) Then
            Dim xVertexes As List(Of XCAMVertex) = ConvertVertexes(oObstacle.Vertexes)
            Call GenerateArtwork(oObstacle, xLandPattern, xVertexes, oObstacle.Layer, oObstacle.W / 1000000)
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when both lists exist and each vertex of the first has the same X, Y and
    ''' Direction as the vertex at the same index in the second. A Nothing list or a shorter second
    ''' list gives False. TempBoolean means "a difference was found", and the loop stops at the
    ''' first one.
    ''' </summary>
    Private Function CheckIfVertexesEqual(ByVal oVertexes1 As List(Of OrcadLayoutVertex), ByVal oVertexes2 As List(Of OrcadLayoutVertex)) As Boolean
        'check if they match up and return a boolean as to whether the vertexes are equal
        Dim Counter As Integer = 0
        Dim TempBoolean As Boolean = False
        If (Not (oVertexes1 Is Nothing)) And (Not (oVertexes2 Is Nothing)) Then
            While (Not (Counter = oVertexes1.Count)) And (Not (TempBoolean))
                'if one is empty the other isnt return false
                If (Not (Counter = oVertexes2.Count)) Then
                    Dim oVertex1 As OrcadLayoutVertex = oVertexes1.Item(Counter)
                    Dim oVertex2 As OrcadLayoutVertex = oVertexes2.Item(Counter)

                    If (Not (oVertex1.X = oVertex2.X)) Or (Not (oVertex1.Y = oVertex2.Y)) Or (Not (oVertex1.Direction = oVertex2.Direction)) Then
                        TempBoolean = True
                    End If
                Else
                    TempBoolean = True
                End If

                Counter = Counter + 1
            End While
        Else
            TempBoolean = True
        End If

        If (TempBoolean) Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Builds a new millimetre land pattern in three steps: pins with padstacks, then obstacles,
    ''' then texts. Pins come first because pin-linked obstacle artworks are attached through
    ''' FindPin.
    ''' </summary>
    Public Function Export() As XCAMLandPattern
        Dim xLandPattern As New XCAMLandPattern(PrilaRo.PCBFormat.XCAM, Units.Millimeters, Units.Millimeters, Units.Millimeters) With {.LandPatternUnits = Units.Millimeters}
        Dim oPad As OrcadLayoutPad = Nothing
        'step 1 - Export the Pins
        If Not (Me.Symbol Is Nothing) Then
            xLandPattern.Name = Me.Symbol.Name
            ' Height and pin coordinates are scaled by 1/1,000,000; a pin X of 2540000 becomes
            ' 2.54 mm.
            xLandPattern.Height = Me.Symbol.Height / 1000000
            xLandPattern.Family = DetermineFamily(Me.Symbol.Name)
            If Not (Me.Symbol.Pins Is Nothing) Then
                ' Pin numbers start at 1 in symbol order, matching the numbering Import gave to
                ' pin artworks.
                Dim CurrentPinNumber As Integer = 1
                For Each oPin As OrcadLayoutPin In Me.Symbol.Pins
                    Dim xPin As New XCAMPin(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                    xPin.Name = oPin.PinName
                    xPin.X = oPin.X / 1000000
                    xPin.Y = oPin.Y / 1000000
                    ' The pin number label is placed at the pin's own position.
                    xPin.PinNumberX = xPin.X
                    xPin.PinNumberY = xPin.Y
                    If Not (oPin.Thru Is Nothing) Then
                        Dim oThru As OrcadLayoutThru = oPin.Thru
                        ' A pin without a thru or thru layers gets no padstack but is still added
                        ' to the pattern.
                        If Not (oThru.ThruLayers Is Nothing) Then
                            Dim xPadStack As XCAMPadstack = Me.ExportPadstack(oThru, xLandPattern, xPin, CurrentPinNumber)
                            xLandPattern.Add(xPadStack)
                            ' The pin references the padstack instance the land pattern returns
                            ' for xPadStack, not the local object directly.
                            xPin.Padstack = xLandPattern.FindPadstack(xPadStack)
                        End If
                    End If

                    xLandPattern.Add(xPin)
                    CurrentPinNumber += 1
                Next
            End If
        End If

        'step 2 export the obstacles
        If Not (Me.Obstacles Is Nothing) Then
            Dim ShapeInfo As XCAMShapeInfo = Nothing
            Dim Counter As Integer = 0
            Dim oObstacle As OrcadLayoutObstacle = Nothing
            'step 2a append the artwork together
            Dim oObstacle1 As OrcadLayoutObstacle = Nothing
            ' Walks the obstacles with a manual index so a companion pair can be consumed in one
            ' step. The known pairs are Top outline with courtyard detail, silkscreen top with
            ' assembly top, and silkscreen bottom with assembly bottom, each with equal vertexes.
            ' For such a pair only the second obstacle is exported, on the courtyard or silkscreen
            ' layer, and both are skipped. Otherwise the current obstacle is exported alone.
            While (Counter < Me.Obstacles.Count)
                oObstacle1 = Me.Obstacles.Item(Counter)
                If (Counter + 1 <> Me.Obstacles.Count) Then
                    oObstacle = Me.Obstacles.Item(Counter + 1)
                    If CheckIfVertexesEqual(oObstacle1.Vertexes, oObstacle.Vertexes) Then

                        If (oObstacle1.Layer = OrcadLayer.Top) And
                           (oObstacle1.ObstacleType = OrcadLayoutObstacleType.CompOutline) And
                           (oObstacle.Layer = OrcadLayer.Courtyard) And
                           (oObstacle.ObstacleType = OrcadLayoutObstacleType.Detail) Then
                            oObstacle.Layer = OrcadLayer.Courtyard
                            ' Together with the increment at the end of the loop this skips both
                            ' members of the pair. For obstacles [A Top outline, B courtyard copy,
                            ' C], B is exported, then C.
                            Counter += 1
                            ExportObstacle(oObstacle, xLandPattern) 'bonus obstacle that also needs to export!
                        ElseIf (oObstacle1.Layer = OrcadLayer.SSTop) And
                               (oObstacle1.ObstacleType = OrcadLayoutObstacleType.Detail) And
                               (oObstacle.Layer = OrcadLayer.AsyTop) And
                               (oObstacle.ObstacleType = OrcadLayoutObstacleType.Detail) Then
                            ' This writes to the stored copy's layer, so Export changes the part's
                            ' own obstacle list.
                            oObstacle.Layer = OrcadLayer.SSTop
                            Counter += 1
                            ExportObstacle(oObstacle, xLandPattern) 'bonus obstacle that also needs to export!
                        ElseIf (oObstacle1.Layer = OrcadLayer.SSBot) And
                               (oObstacle1.ObstacleType = OrcadLayoutObstacleType.Detail) And
                               (oObstacle.Layer = OrcadLayer.AsyBot) And
                               (oObstacle.ObstacleType = OrcadLayoutObstacleType.Detail) Then
                            oObstacle.Layer = OrcadLayer.SSBot
                            Counter += 1
                            ExportObstacle(oObstacle, xLandPattern) 'bonus obstacle that also needs to export!
                        Else

                            ExportObstacle(oObstacle1, xLandPattern)
                        End If
                    Else
                        ExportObstacle(oObstacle1, xLandPattern)
                    End If
                Else
                    'this is the last one
                    ExportObstacle(oObstacle1, xLandPattern)
                End If
                Counter += 1
            End While
        End If

        ' Texts export themselves into the land pattern after all pins and obstacles are in place.
        If Not (Me.Texts Is Nothing) Then
            For Each oText As OrcadLayoutText In Me.Texts
                oText.Export(xLandPattern)
            Next
        End If

        Return xLandPattern
    End Function

#End Region
#Region "Write"
    ''' <summary>
    ''' Writes the symbol, then the obstacles, then the texts. CurrentUID and CurrentChar are passed
    ''' ByRef through every writer so numbering continues across them.
    ''' </summary>
    Public Sub Write(ByVal ScriptStream As StreamWriter, ByRef CurrentUID As Integer, ByRef CurrentChar As Integer)
        If Not (Me.Symbol Is Nothing) Then
            Me.Symbol.Write(ScriptStream, CurrentUID, CurrentChar)
        End If

        If Not (Me.Obstacles Is Nothing) Then
            For Each Obstacle As OrcadLayoutObstacle In Me.Obstacles
                Obstacle.Write(ScriptStream, CurrentUID, CurrentChar)
            Next
        End If

        If Not (Me.Texts Is Nothing) Then
            For Each oText As OrcadLayoutText In Me.Texts
                oText.Write(ScriptStream, CurrentUID, CurrentChar)
            Next
        End If
    End Sub

#End Region

End Class
