' Writes library parts as a text format opened by "(MCCAD PCB Library", taking each part's data
' from pData. A public Write overload creates or appends to a text file through
' Scripting.FileSystemObject and wraps the part in the library header and footer. The private
' Write then emits one SYMBOL block in a fixed order: units, font, a layer list built from drawing
' and pad data, padstacks, pins, and finally drawn shapes. The mytxtfile and indent fields are
' shared by every writer, and PinNumber_Find carries the search key into the ExactPinNum
' predicate. Pins and padstacks are built together, so padstack numbers and finger offsets are
' settled before anything about them is written.
Imports Scripting
Imports System.Math
Imports XCAMTranslator.McCadFunctions

''' <summary>
''' Overrides map_layers and the two padstack hooks of LineArrayLibrary; the part-writing logic
''' itself lives in the private helpers below.
''' </summary>
Public Class McCadLibrary_Old
    Inherits LineArrayLibrary

    ''' <summary>
    ''' Each of these Check predicates matches exactly one McCadLayer value and is passed to
    ''' List.Find to test whether that layer is already in a list before it is added.
    ''' </summary>
    Private Function CheckThruHole(ByVal Layer As McCadLayer) As Boolean
        If Layer = McCadLayer.CommonPads Then Return True
        Return False
    End Function

    Private Function CheckSurfaceMountTop(ByVal Layer As McCadLayer) As Boolean
        If Layer = McCadLayer.TopPads Then Return True
        Return False
    End Function

    Private Function CheckSurfaceMountBot(ByVal Layer As McCadLayer) As Boolean
        If Layer = McCadLayer.BottomPads Then Return True
        Return False
    End Function

    Private Function CheckSST(ByVal Layer As McCadLayer) As Boolean
        If Layer = McCadLayer.TopSilk Then Return True
        Return False
    End Function
    Private Function CheckSSB(ByVal Layer As McCadLayer) As Boolean
        If Layer = McCadLayer.BottomSilk Then Return True
        Return False
    End Function
    Private Function CheckSMT(ByVal Layer As McCadLayer) As Boolean
        If Layer = McCadLayer.TopMask Then Return True
        Return False
    End Function
    Private Function CheckSMB(ByVal Layer As McCadLayer) As Boolean
        If Layer = McCadLayer.BottomMask Then Return True
        Return False
    End Function

    ''' <summary>
    ''' The search key read by ExactPinNum. List.Find predicates take only the element, so this
    ''' field must be set immediately before each Pins.Find call that uses ExactPinNum.
    ''' </summary>
    Private PinNumber_Find As Integer = 0

    Private Function ExactPinNum(ByVal Pin As McCadPin) As Boolean
        If Pin.PinNum = PinNumber_Find Then Return True
        Return False
    End Function
    ''' <summary>
    ''' The open output stream. The public Write overloads assign it, the header, footer and symbol
    ''' writers write to it, and each public Write closes it before returning.
    ''' </summary>
    Dim mytxtfile As Scripting.TextStream
    ''' <summary>
    ''' Current nesting depth passed to Indent_Ascii; every increase in the writers is paired with a
    ''' decrease so the depth returns to its starting value.
    ''' </summary>
    Private indent As Integer = 0

    ''' <summary>
    ''' Maps draw-layer codes to part layers: "66" to TopSilk, "67" to BottomSilk, "72" to TopMask
    ''' and "73" to BottomMask. The list is changed in place and also returned. For example, {"66",
    ''' "66", "72"} adds TopSilk once and TopMask once. A Nothing array leaves the list unchanged.
    ''' </summary>
    Private Function AddMcCadLayers(ByRef Layers As List(Of McCadLayer), ByVal Array As String()) As List(Of McCadLayer)
        If (Array Is Nothing) = False Then
            For i = 0 To Array.Length - 1
                Select Case Array(i)
                    Case "66"
                        Dim Layer As McCadLayer
                        ' List.Find returns the type's default value when no element matches; a
                        ' result of McCadLayer.None is taken as not found, so a layer already
                        ' present is not added again.
                        Layer = Layers.Find(AddressOf CheckSST)
                        If Layer = McCadLayer.None Then
                            Layers.Add(McCadLayer.TopSilk)
                        End If
                    Case "67"
                        Dim Layer As McCadLayer
                        Layer = Layers.Find(AddressOf CheckSSB)
                        If Layer = McCadLayer.None Then
                            Layers.Add(McCadLayer.BottomSilk)
                        End If


                    Case "72"
                        Dim Layer As McCadLayer
                        Layer = Layers.Find(AddressOf CheckSMT)
                        If Layer = McCadLayer.None Then
                            Layers.Add(McCadLayer.TopMask)
                        End If
                    Case "73"
                        Dim Layer As McCadLayer
                        Layer = Layers.Find(AddressOf CheckSMB)
                        If Layer = McCadLayer.None Then
                            Layers.Add(McCadLayer.BottomMask)
                        End If
                    ' "X", which map_layers returns for unmapped layers, and every code not listed
                    ' add no layer.
                    Case "X"
                    Case Nothing
                End Select
            Next
        End If
        Return Layers
    End Function

    ''' <summary>
    ''' Returns True as soon as a drill value is nonzero; the Layers argument is not read. The loop
    ''' stops when Index reaches Array.Length - 1, so it examines indices 0 through Length - 2.
    ''' </summary>
    Private Function Check_ThruHole(ByVal Layers As List(Of McCadLayer), ByVal Array() As Single) As Boolean
        Dim Index As Integer = 0
        Check_ThruHole = False
        Do Until ((Check_ThruHole = True) Or (Index = Array.Length - 1))
            If (Not Array(Index) = 0) Then
                Check_ThruHole = True
            End If
            Index = Index + 1
        Loop

    End Function

    ''' <summary>
    ''' Looks for a pad row with a nonzero layer count, zero drill and a nonzero width in the top
    ''' slot at Index + 1, which is the same slot CompilePinsAndPadStacks uses for top pads.
    ''' Example: layer count 3 at row 0, drill 0 at row 0 and width 1.5 at index 1 gives True.
    ''' </summary>
    Private Function Check_SurfaceMountTopPad(ByVal Layers As List(Of McCadLayer)) As Boolean
        Dim Index As Integer = 0
        Check_SurfaceMountTopPad = False
        Do Until ((Check_SurfaceMountTopPad = True) Or (Index = pData.int_pad_layer_count.Length - 1))
            If ((Not pData.int_pad_layer_count(Index) = 0) AndAlso ((pData.int_pad_drill(Index) = 0) And (Not pData.int_pad_width(Index + 1) = 0))) Then
                Check_SurfaceMountTopPad = True
            End If
            Index = Index + 1
        Loop

    End Function

    ''' <summary>
    ''' Same test as the top-pad check, but it reads the width from the bottom slot at Index + 3.
    ''' </summary>
    Private Function Check_SurfaceMountBottomPad(ByVal Layers As List(Of McCadLayer)) As Boolean
        Dim Index As Integer = 0
        Check_SurfaceMountBottomPad = False
        Do Until ((Check_SurfaceMountBottomPad = True) Or (Index = pData.int_pad_layer_count.Length - 1))
            If ((Not pData.int_pad_layer_count(Index) = 0) AndAlso ((pData.int_pad_drill(Index) = 0) And (Not pData.int_pad_width(Index + 3) = 0))) Then
                Check_SurfaceMountBottomPad = True
            End If
            Index = Index + 1
        Loop

    End Function

    ''' <summary>
    ''' Builds the layer list in a fixed order: silk and mask layers from the draw layers first,
    ''' then CommonPads, TopPads and BottomPads when pad data calls for them, and finally both
    ''' fab-detail layers every time. Write emits LAYER lines in this order.
    ''' </summary>
    Private Function CompileMcCadLayers() As List(Of McCadLayer)
        Dim myLayer As McCadLayer
        Dim PartLayers As New List(Of McCadLayer)
        ' The return value is not needed because the list passed in is filled in place.
        AddMcCadLayers(PartLayers, pData.int_draw_layer)

        ' Any drilled pad row makes the part use the common pad layer.
        If Check_ThruHole(PartLayers, pData.int_pad_drill) Then
            myLayer = PartLayers.Find(AddressOf CheckThruHole)
            If myLayer = McCadLayer.None Then
                PartLayers.Add(McCadLayer.CommonPads)
            End If

        End If


        If Check_SurfaceMountTopPad(PartLayers) Then
            myLayer = PartLayers.Find(AddressOf CheckSurfaceMountTop)
            If myLayer = McCadLayer.None Then
                PartLayers.Add(McCadLayer.TopPads)
            End If

        End If

        If Check_SurfaceMountBottomPad(PartLayers) Then
            myLayer = PartLayers.Find(AddressOf CheckSurfaceMountBot)
            If myLayer = McCadLayer.None Then
                PartLayers.Add(McCadLayer.BottomPads)
            End If
        End If

        If Not PartLayers Is Nothing Then
            PartLayers.Add(McCadLayer.FabDetailTop)
            PartLayers.Add(McCadLayer.FabDetailBottom)
        End If

        Return PartLayers

    End Function

    ''' <summary>
    ''' Gives the padstack the running number and links the pin named by this row's pad number to
    ''' it. For a FINGER padstack the pin is moved to the finger's start point. The padstack is then
    ''' appended and the counter advanced; both the list and the counter are ByRef, so the caller
    ''' sees the changes.
    ''' </summary>
    Private Sub Add_Padstack(ByRef Padstacks As List(Of McCadPadstack), ByRef Pins As List(Of McCadPin), ByRef Padstack As McCadPadstack, ByRef PadstackNumber As Integer, ByVal index As Integer)
        Padstack.Number = PadstackNumber
        If pData.int_pad_number_count(index) <> 0 Then
            ' Pin numbers are 1-based, matching the i + 1 numbering used when pins are created.
            PinNumber_Find = CInt(pData.int_pad_number_count(index))
            Dim Pin As McCadPin
            Pin = Pins.Find(AddressOf ExactPinNum)
            Pin.PadstackNumber = Padstack.Number
            ' Example: a pin at (10, 0) with StartX -0.5 and StartY 0 moves to (9.5, 0).
            If Padstack.Shape = "FINGER" Then
                Pin.X = Round(Pin.X + Padstack.StartX, 3)
                Pin.Y = Round(Pin.Y + Padstack.StartY, 3)

            End If
        End If

        If Padstacks Is Nothing Then
            Padstacks = New List(Of McCadPadstack)
        End If

        Padstacks.Add(Padstack)
        PadstackNumber = PadstackNumber + 1
    End Sub

    ''' <summary>
    ''' Models an oblong pad as a stroke of thickness Width between two end centres. Width takes the
    ''' smaller of pad width and length, and Height the larger. The half-span (Height/2 - Width/2)
    ''' gives the start point at angle rot + 180 and a delta of twice the half-span at angle rot.
    ''' Example: width 0.6, length 2.0, rot 0 gives Radius 1.0, half-span 0.7, Start (-0.7, 0) and
    ''' Delta (1.4, 0).
    ''' </summary>
    Private Sub GenerateFinger(ByRef Padstack As McCadPadstack, ByRef DefaultPadstack As McCadPadstack, ByVal index As Integer, ByVal LayerOffset As Integer)
        If (pData.int_pad_shape(index + LayerOffset) = "OF") Or (pData.int_pad_shape(index + LayerOffset) = "RF") Then Padstack.Shape = "FINGER"
        If (pData.int_pad_width(index + LayerOffset) <= pData.int_pad_length(index + LayerOffset)) Then
            Padstack.Width = Round(pData.int_pad_width(index + LayerOffset), 2)
            Padstack.Height = pData.int_pad_length(index + LayerOffset)
        Else
            Padstack.Width = Round(pData.int_pad_length(index + LayerOffset), 2)
            Padstack.Height = pData.int_pad_width(index + LayerOffset)
        End If

        Dim Radius As Double = Padstack.Height / 2

        Dim Delta_Fi As Double = ((Pi * (pData.int_pad_rot(index + LayerOffset) + 180)) / 180)
        Dim Fi As Double = ((Pi * (pData.int_pad_rot(index + LayerOffset))) / 180)

        Padstack.StartX = Round((Radius - (Padstack.Width / 2)) * Cos(Delta_Fi), 2)
        Padstack.StartY = Round((Radius - (Padstack.Width / 2)) * Sin(Delta_Fi), 2)
        Padstack.DeltaX = Round((Radius - (Padstack.Width / 2)) * Cos(Fi) * 2, 2)
        Padstack.DeltaY = Round((Radius - (Padstack.Width / 2)) * Sin(Fi) * 2, 2)


        ' Height is cleared once the end points are computed; the finger is then described only by
        ' Width, Start and Delta.
        Padstack.Height = 0


        ' A row with no pin number becomes the fallback padstack for pins that no row claims.
        If pData.int_pad_number_count(index) = 0 Then
            DefaultPadstack = Padstack
        End If

    End Sub

    ''' <summary>
    ''' A rotation of 0 takes Width from the pad length and Height from the pad width; any other
    ''' rotation takes them the other way round. Example: width 0.5 and length 1.8 give 1.8 × 0.5 at
    ''' rot 0 and 0.5 × 1.8 at rot 90.
    ''' </summary>
    Private Sub GenerateRectFinger(ByRef Padstack As McCadPadstack, ByRef DefaultPadstack As McCadPadstack, ByVal index As Integer, ByVal LayerOffset As Integer)
        If (pData.int_pad_rot(index + LayerOffset) = 0) Then
            Padstack.Width = Round(pData.int_pad_length(index + LayerOffset), 2)
            Padstack.Height = Round(pData.int_pad_width(index + LayerOffset), 2)
        Else
            Padstack.Width = Round(pData.int_pad_width(index + LayerOffset), 2)
            Padstack.Height = Round(pData.int_pad_length(index + LayerOffset), 2)
        End If
        If pData.int_pad_number_count(index) = 0 Then
            DefaultPadstack = Padstack
        End If
    End Sub

    ''' <summary>
    ''' Round and square pads need only a size, so just Width is set here; GenerateSquare does the
    ''' same.
    ''' </summary>
    Private Sub GenerateRound(ByRef Padstack As McCadPadstack, ByRef DefaultPadstack As McCadPadstack, ByVal index As Integer, ByVal LayerOffset As Integer)
        Padstack.Width = Round(pData.int_pad_width(index + LayerOffset), 2)
        If pData.int_pad_number_count(index) = 0 Then
            DefaultPadstack = Padstack
        End If
    End Sub

    Private Sub GenerateSquare(ByRef Padstack As McCadPadstack, ByRef DefaultPadstack As McCadPadstack, ByVal index As Integer, ByVal LayerOffset As Integer)
        Padstack.Width = Round(pData.int_pad_width(index + LayerOffset), 2)
        If pData.int_pad_number_count(index) = 0 Then
            DefaultPadstack = Padstack
        End If
    End Sub

    ''' <summary>
    ''' Builds one pin per int_pin_x entry, then one padstack per pad row with a nonzero layer
    ''' count. Top or bottom placement depends on which width slot is nonzero, and a pin whose row
    ''' has no pad on either side is removed. Pins still unclaimed afterwards receive the fallback
    ''' padstack, or are removed when there is none. Both lists stay Nothing when int_pin_x is
    ''' Nothing.
    ''' </summary>
    Private Sub CompilePinsAndPadStacks(ByRef Pins As List(Of McCadPin), ByRef Padstacks As List(Of McCadPadstack), ByVal alpha_array As String())
        ' Numbering starts at 1 so that a PadstackNumber of 0 means "no padstack yet", which the
        ' unmapped-pin pass and Write both test.
        Dim PadstackNumber As Integer = 1
        Dim DefaultPadstack As McCadPadstack = Nothing
        Dim i As Integer

        If Not pData.int_pin_x Is Nothing Then

            For i = 0 To pData.int_pin_x.Length - 1
                Dim Pin As New McCadPin
                Pin.PinNum = i + 1
                Pin.X = Round(pData.int_pin_x(i), 3)
                Pin.Y = Round(pData.int_pin_y(i), 3)

                If Pins Is Nothing Then
                    Pins = New List(Of McCadPin)
                End If

                Pins.Add(Pin)
            Next

            'Match alphanumerics to pin numbers
            If pData.int_part_alphapin_count <> 0 Then
                ' Runs right after the pins are created, so list order still equals pin-number
                ' order when names are assigned.
                Set_Alphanumerics(Pins, alpha_array)
            End If

            Dim Padstack As McCadPadstack
            ' Row values such as drill, layer count and pin number are read at i, while shape and
            ' width are read at i + 1 for the top slot and i + 3 for the bottom slot.
            For i = 0 To pData.int_pad_number_count.Length - 1
                If (Not pData.int_pad_layer_count(i) = 0) Then
                    Padstack = New McCadPadstack

                    Padstack.Drill = Round(pData.int_pad_drill(i), 2)

                    ' The shape code always comes from the top slot, even when only the bottom
                    ' width is set.
                    Select Case pData.int_pad_shape(i + 1)
                        Case "R"
                            Padstack.Shape = "ROUND"

                            If Not pData.int_pad_width(i + 1) = 0 Then

                                Padstack.Layer = McCadLayer.TopPads
                                GenerateRound(Padstack, DefaultPadstack, i, 1)
                                Add_Padstack(Padstacks, Pins, Padstack, PadstackNumber, i)

                            ElseIf Not pData.int_pad_width(i + 3) = 0 Then

                                Padstack.Layer = McCadLayer.BottomPads
                                GenerateRound(Padstack, DefaultPadstack, i, 3)
                                Add_Padstack(Padstacks, Pins, Padstack, PadstackNumber, i)

                            ElseIf Not pData.int_pad_number_count(i) = 0 Then

                                ' The row names a pin but has no pad width on either side, so that
                                ' pin is removed.
                                PinNumber_Find = CInt(pData.int_pad_number_count(i))
                                Dim SearchPin As McCadPin
                                SearchPin = Pins.Find(AddressOf ExactPinNum)
                                Pins.Remove(SearchPin)

                            End If
                        ' "RT" is handled exactly like "R", and "ST" below exactly like "S".
                        Case "RT"
                            Padstack.Shape = "ROUND"

                            If Not pData.int_pad_width(i + 1) = 0 Then

                                Padstack.Layer = McCadLayer.TopPads
                                GenerateRound(Padstack, DefaultPadstack, i, 1)
                                Add_Padstack(Padstacks, Pins, Padstack, PadstackNumber, i)

                            ElseIf Not pData.int_pad_width(i + 3) = 0 Then

                                Padstack.Layer = McCadLayer.BottomPads
                                GenerateRound(Padstack, DefaultPadstack, i, 3)
                                Add_Padstack(Padstacks, Pins, Padstack, PadstackNumber, i)

                            ElseIf Not pData.int_pad_number_count(i) = 0 Then

                                PinNumber_Find = CInt(pData.int_pad_number_count(i))
                                Dim SearchPin As McCadPin
                                SearchPin = Pins.Find(AddressOf ExactPinNum)
                                Pins.Remove(SearchPin)

                            End If

                        Case "S"
                            Padstack.Shape = "SQUARE"

                            If Not pData.int_pad_width(i + 1) = 0 Then

                                Padstack.Layer = McCadLayer.TopPads
                                GenerateSquare(Padstack, DefaultPadstack, i, 1)
                                Add_Padstack(Padstacks, Pins, Padstack, PadstackNumber, i)

                            ElseIf Not pData.int_pad_width(i + 3) = 0 Then

                                Padstack.Layer = McCadLayer.BottomPads
                                GenerateSquare(Padstack, DefaultPadstack, i, 3)
                                Add_Padstack(Padstacks, Pins, Padstack, PadstackNumber, i)

                            ElseIf Not pData.int_pad_number_count(i) = 0 Then

                                PinNumber_Find = CInt(pData.int_pad_number_count(i))
                                Dim SearchPin As McCadPin
                                SearchPin = Pins.Find(AddressOf ExactPinNum)
                                Pins.Remove(SearchPin)

                            End If
                        Case "ST"
                            Padstack.Shape = "SQUARE"

                            If Not pData.int_pad_width(i + 1) = 0 Then

                                Padstack.Layer = McCadLayer.TopPads
                                GenerateSquare(Padstack, DefaultPadstack, i, 1)
                                Add_Padstack(Padstacks, Pins, Padstack, PadstackNumber, i)

                            ElseIf Not pData.int_pad_width(i + 3) = 0 Then

                                Padstack.Layer = McCadLayer.BottomPads
                                GenerateSquare(Padstack, DefaultPadstack, i, 3)
                                Add_Padstack(Padstacks, Pins, Padstack, PadstackNumber, i)

                            ElseIf Not pData.int_pad_number_count(i) = 0 Then

                                PinNumber_Find = CInt(pData.int_pad_number_count(i))
                                Dim SearchPin As McCadPin
                                SearchPin = Pins.Find(AddressOf ExactPinNum)
                                Pins.Remove(SearchPin)

                            End If
                        ' Finger pads also get end-point offsets, which Add_Padstack applies to
                        ' the pin position.
                        Case "OF"
                            Padstack.Shape = "FINGER"

                            If Not pData.int_pad_width(i + 1) = 0 Then

                                Padstack.Layer = McCadLayer.TopPads

                                GenerateFinger(Padstack, DefaultPadstack, i, 1)
                                Add_Padstack(Padstacks, Pins, Padstack, PadstackNumber, i)

                            ElseIf Not pData.int_pad_width(i + 3) = 0 Then

                                Padstack.Layer = McCadLayer.BottomPads

                                GenerateFinger(Padstack, DefaultPadstack, i, 3)
                                Add_Padstack(Padstacks, Pins, Padstack, PadstackNumber, i)

                            ElseIf Not pData.int_pad_number_count(i) = 0 Then

                                PinNumber_Find = CInt(pData.int_pad_number_count(i))
                                Dim SearchPin As McCadPin
                                SearchPin = Pins.Find(AddressOf ExactPinNum)
                                Pins.Remove(SearchPin)

                            End If

                        ' "RF" pads become RECT padstacks sized by GenerateRectFinger.
                        Case "RF"
                            Padstack.Shape = "RECT"
                            If Not pData.int_pad_width(i + 1) = 0 Then

                                Padstack.Layer = McCadLayer.TopPads
                                GenerateRectFinger(Padstack, DefaultPadstack, i, 1)
                                Add_Padstack(Padstacks, Pins, Padstack, PadstackNumber, i)

                            ElseIf Not pData.int_pad_width(i + 3) = 0 Then

                                Padstack.Layer = McCadLayer.BottomPads

                                GenerateRectFinger(Padstack, DefaultPadstack, i, 3)
                                Add_Padstack(Padstacks, Pins, Padstack, PadstackNumber, i)

                            ElseIf Not pData.int_pad_number_count(i) = 0 Then

                                PinNumber_Find = CInt(pData.int_pad_number_count(i))
                                Dim SearchPin As McCadPin
                                SearchPin = Pins.Find(AddressOf ExactPinNum)
                                Pins.Remove(SearchPin)

                            End If

                        ' These codes, and any code not listed, leave the padstack with only its
                        ' drill, and it is never added to Padstacks.
                        Case "Circle"
                        Case "Square"

                    End Select

                    ' This runs after the shape branch. McCadPadstack is a reference type (it is
                    ' compared with Nothing), so setting CommonPads here also changes the padstack
                    ' already in the list. A drilled row without a pin number replaces any
                    ' fallback chosen above.
                    If Not Padstack.Drill = 0 Then
                        Padstack.Layer = McCadLayer.CommonPads
                        If pData.int_pad_number_count(i) = 0 Then
                            DefaultPadstack = Padstack
                        End If
                    End If

                End If
            Next

            ' Pins are collected first and removed after the loop, because a List cannot be
            ' changed while For Each is enumerating it.
            Dim UnMappedPins As List(Of McCadPin) = Nothing

            For Each Pin As McCadPin In Pins
                If Pin.PadstackNumber = 0 Then
                    If Not DefaultPadstack Is Nothing Then
                        Pin.PadstackNumber = DefaultPadstack.Number
                        ' Unclaimed pins that fall back to a FINGER padstack are shifted by its
                        ' start point, just as in Add_Padstack.
                        If DefaultPadstack.Shape = "FINGER" Then
                            Pin.X = Round(Pin.X + DefaultPadstack.StartX, 3)
                            Pin.Y = Round(Pin.Y + DefaultPadstack.StartY, 3)
                        End If
                    Else
                        If UnMappedPins Is Nothing Then
                            UnMappedPins = New List(Of McCadPin)
                        End If
                        UnMappedPins.Add(Pin)
                    End If
                End If
            Next

            If Not UnMappedPins Is Nothing Then
                For Each Pin As McCadPin In UnMappedPins
                    Pins.Remove(Pin)
                Next
            End If

        End If
    End Sub

    ''' <summary>
    ''' Accepts the five points after the header entry at index when they close an axis-aligned
    ''' rectangle, in either winding. Example: (0,0), (0,2), (4,2), (4,0), (0,0) passes the second
    ''' pattern and gives Width 4, Height 2 and centre (2, 1). Line width and layer come from the
    ''' header entry. Layer codes not listed leave Layer at its default value.
    ''' </summary>
    Private Function CheckRect(ByVal index As Integer, ByVal draw_x() As Single, ByVal draw_y() As Single, ByVal draw_width() As Single, ByVal draw_layer() As String) As McCadShape
        Dim Rect As McCadShape = Nothing

        If Not draw_x Is Nothing Then

            ' The bounds test comes first, and AndAlso short-circuits, so the point comparisons
            ' never index past the arrays.
            If ((index + 5 < draw_x.Length - 1) AndAlso (((draw_x(index + 2) = draw_x(index + 3)) And (draw_y(index + 1) = draw_y(index + 2)) And _
            (draw_x(index + 4) = draw_x(index + 5)) And (draw_y(index + 3) = draw_y(index + 4)) And (draw_x(index + 1) = draw_x(index + 5)) And (draw_y(index + 1) = draw_y(index + 5))) Or _
            ((draw_x(index + 1) = draw_x(index + 2)) And (draw_y(index + 2) = draw_y(index + 3)) And _
            (draw_x(index + 3) = draw_x(index + 4)) And (draw_y(index + 4) = draw_y(index + 5)) And (draw_x(index + 1) = draw_x(index + 5)) And (draw_y(index + 1) = draw_y(index + 5))))) Then


                Rect = New McCadShape
                Rect.Type = McCadShapeType.Rect
                Rect.Width = Round(Abs(draw_x(index + 3) - draw_x(index + 1)), 1)
                Rect.Height = Round(Abs(draw_y(index + 3) - draw_y(index + 1)), 1)

                Rect.LineWidth = Round(draw_width(index), 3)
                Rect.X = Round((draw_x(index + 1) + draw_x(index + 3)) / 2, 3)
                Rect.Y = Round((draw_y(index + 1) + draw_y(index + 3)) / 2, 3)
                Rect.Filled = McCadFilled.None

                Select Case draw_layer(index)
                    Case "66" 'Silk Screen Top
                        Rect.Layer = McCadLayer.TopSilk
                    Case "67" 'Silk Screen Bottom
                        Rect.Layer = McCadLayer.BottomSilk
                    Case "76" 'Fab Top
                        Rect.Layer = McCadLayer.FabDetailTop
                    Case "77" 'Fab Bottom
                        Rect.Layer = McCadLayer.FabDetailBottom
                    Case "0"
                        Rect.Layer = McCadLayer.TopPads

                End Select

            End If

        End If

        Return Rect

    End Function

    ''' <summary>
    ''' Accepts exactly the five codes that the shape writers map to layers; shapes on any other
    ''' layer are skipped.
    ''' </summary>
    Private Function AcceptableLayers(ByVal Layer As String) As Boolean
        AcceptableLayers = False
        If (Layer = "66") Or (Layer = "67") Or (Layer = "76") Or (Layer = "77") Or (Layer = "0") Then
            AcceptableLayers = True
        End If
    End Function

    ''' <summary>
    ''' Reads the arc's bounding-box corners at Offset. The centre is their midpoint and the radius
    ''' is half the Y extent. Start and sweep angles come from AB and AA, while line width and layer
    ''' come from the header entry at index. Example: corners (-1, -1) and (1, 1) give centre (0, 0)
    ''' and radius 1.
    ''' </summary>
    Private Sub OutputArc(ByVal draw_AX1() As Single, ByVal draw_AX2() As Single, ByVal draw_AY1() As Single, ByVal draw_AY2() As Single, ByVal draw_AB() As Single, ByVal draw_AA() As Single, ByVal draw_width() As Single, ByVal draw_layer() As String, ByRef mytxtfile As TextStream, ByRef indent As Integer, ByVal index As Integer, ByVal Offset As Integer)
        If (Not draw_layer Is Nothing) AndAlso (AcceptableLayers(draw_layer(index)) = True) Then

            Dim Arc As New McCadShape
            Arc.Type = McCadShapeType.Arc
            Arc.X = Round((draw_AX1(Offset) + draw_AX2(Offset)) / 2, 1)
            Arc.Y = Round((draw_AY1(Offset) + draw_AY2(Offset)) / 2, 1)

            Arc.Radius = Round((draw_AY2(Offset) - draw_AY1(Offset)) / 2, 1)
            Arc.StartAngle = Round(draw_AB(Offset), 1)
            Arc.SweepAngle = Round(draw_AA(Offset), 1)
            Arc.LineWidth = Round(draw_width(index), 3)

            Select Case draw_layer(index)
                Case "66" 'Silk Screen Top
                    Arc.Layer = McCadLayer.TopSilk
                Case "67" 'Silk Screen Bottom
                    Arc.Layer = McCadLayer.BottomSilk
                Case "76" 'Fab Top
                    Arc.Layer = McCadLayer.FabDetailTop
                Case "77" 'Fab Bottom
                    Arc.Layer = McCadLayer.FabDetailBottom
                Case "0"
                    Arc.Layer = McCadLayer.TopPads

            End Select

            Arc.Write(mytxtfile, indent)

        End If
    End Sub

    ''' <summary>
    ''' Writes the segment from point Offset to point Offset + 1 as a start point plus a delta.
    ''' Example: (1, 1) to (3, 1) gives X 1, Y 1, DeltaX 2, DeltaY 0.
    ''' </summary>
    Private Sub OutputLine(ByVal draw_x() As Single, ByVal draw_y() As Single, ByVal draw_width() As Single, ByVal draw_layer() As String, ByRef mytxtfile As TextStream, ByRef indent As Integer, ByVal index As Integer, ByRef Offset As Integer)
        If (Not draw_layer Is Nothing) AndAlso (AcceptableLayers(draw_layer(index)) = True) Then
            Dim Line As New McCadShape

            Line.Type = McCadShapeType.Line
            Line.X = Round(draw_x(Offset), 2)
            Line.Y = Round(draw_y(Offset), 2)

            Line.DeltaX = Round((draw_x(Offset + 1) - draw_x(Offset)), 2)
            Line.DeltaY = Round((draw_y(Offset + 1) - draw_y(Offset)), 2)
            Line.LineWidth = Round(draw_width(index), 3)
            Select Case draw_layer(index)
                Case "66" 'Silk Screen Top
                    Line.Layer = McCadLayer.TopSilk
                Case "67" 'Silk Screen Bottom
                    Line.Layer = McCadLayer.BottomSilk
                Case "76" 'Fab Top
                    Line.Layer = McCadLayer.FabDetailTop
                Case "77" 'Fab Bottom
                    Line.Layer = McCadLayer.FabDetailBottom
                Case "0"
                    Line.Layer = McCadLayer.TopPads

            End Select

            Line.Write(mytxtfile, indent)
        End If
    End Sub

    ''' <summary>
    ''' draw_count at the header entry is the point count. Points sit at index + 1 through index +
    ''' count, and segment j runs from point index + j to index + j + 1. A segment whose AB and AA
    ''' are both zero is a straight line; otherwise it is an arc. Example: count 3 gives segments j
    ''' = 1 and 2.
    ''' </summary>
    Private Sub OutputLines(ByRef mytxtfile As TextStream, ByRef Indent As Integer, ByRef index As Integer, _
    ByVal draw_layer() As String, ByVal draw_x() As Single, ByVal draw_y() As Single, ByVal draw_width() As Single, _
    ByVal draw_count() As Single, ByVal draw_AB() As Single, ByVal draw_AA() As Single, ByVal draw_AX1() As Single, _
    ByVal draw_AY1() As Single, ByVal draw_AX2() As Single, ByVal draw_AY2() As Single)
        'Output Line Segments

        If (Not draw_layer Is Nothing) AndAlso (AcceptableLayers(draw_layer(index)) = True) Then
            Dim j As Integer
            For j = 1 To CInt(draw_count(index)) - 1

                If draw_AB(index + j) = 0 And draw_AA(index + j) = 0 Then
                    Call OutputLine(draw_x, draw_y, draw_width, draw_layer, mytxtfile, Indent, index, index + j)
                Else
                    Call OutputArc(draw_AX1, draw_AX2, draw_AY1, draw_AY2, _
                    draw_AB, draw_AA, draw_width, draw_layer, _
                   mytxtfile, Indent, index, index + j)
                End If

            Next
        End If
    End Sub

    Private Sub BuildFonts()

    End Sub

    ''' <summary>
    ''' Treats the two points after the header entry as the ends of a diameter. The centre is their
    ''' midpoint, and the radius is half their distance along whichever axis differs (Y when the X
    ''' values are equal). Example: (0, -2) and (0, 2) give centre (0, 0) and radius 2. The circle
    ''' is written as a 360° arc with the fill chosen by the caller.
    ''' </summary>
    Private Sub OutputCircle(ByVal draw_x() As Single, ByVal draw_y() As Single, ByVal draw_width() As Single, ByVal draw_layer() As String, ByRef mytxtfile As TextStream, ByRef Indent As Integer, ByRef index As Integer, ByVal Filled As McCadFilled)
        Dim Start As Integer = 1
        If Not draw_layer Is Nothing Then
            If AcceptableLayers(draw_layer(index)) = True Then
                Dim Circle As New McCadShape
                Circle.Type = McCadShapeType.Arc
                Circle.X = Round((draw_x(index + Start) + draw_x(index + Start + 1)) / 2, 2)
                Circle.Y = Round((draw_y(index + Start) + draw_y(index + Start + 1)) / 2, 2)

                Circle.LineWidth = Round(draw_width(index), 3)

                If draw_x(index + Start) = draw_x(index + Start + 1) Then
                    Circle.Radius = Round(((Abs(draw_y(index + Start + 1) - draw_y(index + Start))) / 2), 2)
                Else
                    Circle.Radius = Round(((Abs(draw_x(index + Start + 1) - draw_x(index + Start))) / 2), 2)
                End If

                Circle.SweepAngle = 360
                Circle.StartAngle = 0

                Select Case draw_layer(index)
                    Case "66" 'Silk Screen Top
                        Circle.Layer = McCadLayer.TopSilk
                    Case "67" 'Silk Screen Bottom
                        Circle.Layer = McCadLayer.BottomSilk
                    Case "76" 'Fab Top
                        Circle.Layer = McCadLayer.FabDetailTop
                    Case "77" 'Fab Bottom
                        Circle.Layer = McCadLayer.FabDetailBottom
                    Case "0"
                        Circle.Layer = McCadLayer.TopPads
                End Select

                Circle.Filled = Filled

                Circle.Write(mytxtfile, Indent)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes shapes in two passes: drawing items first, then copper items with the AC prefix.
    ''' Closed outlines are written as a single rectangle when CheckRect matches and as segments
    ''' otherwise. The loop does not skip past the entries consumed as points; those produce output
    ''' only if they carry a type code.
    ''' </summary>
    Private Sub BuildShapes(ByRef mytxtfile As TextStream, ByRef Indent As Integer)
        Dim i As Integer
        Dim Rect As McCadShape = Nothing


        If Not pData.int_draw_type Is Nothing Then
            For i = 0 To pData.int_draw_type.Length - 1
                If Not pData.int_draw_type(i) = Nothing Then
                    Select Case pData.int_draw_type(i)
                        Case "CLOSED"

                            Rect = CheckRect(i, pData.int_draw_x, pData.int_draw_y, pData.int_draw_width, pData.int_draw_layer)

                            If Rect Is Nothing Then

                                OutputLines(mytxtfile, Indent, i, pData.int_draw_layer, pData.int_draw_x, pData.int_draw_y, _
                                            pData.int_draw_width, pData.int_draw_count, pData.int_draw_AB, pData.int_draw_AA, pData.int_draw_AX1, _
                                            pData.int_draw_AY1, pData.int_draw_AX2, pData.int_draw_AY2)
                            Else

                                'Found a rectangle
                                Select Case pData.int_draw_layer(i)
                                    Case "66", "67", "76", "77", "0"

                                        ' Drawing rectangles of zero width are left out; copper
                                        ' rectangles below are always written, and filled.
                                        If Not Rect.Width = 0 Then
                                            Rect.Write(mytxtfile, Indent)
                                        End If

                                End Select

                            End If

                        Case "CIRCLE"

                            OutputCircle(pData.int_draw_x, pData.int_draw_y, pData.int_draw_width, pData.int_draw_layer, mytxtfile, Indent, i, McCadFilled.None)
                        Case "OPEN"

                            OutputLines(mytxtfile, Indent, i, pData.int_draw_layer, pData.int_draw_x, pData.int_draw_y, _
                                        pData.int_draw_width, pData.int_draw_count, pData.int_draw_AB, pData.int_draw_AA, pData.int_draw_AX1, _
                                        pData.int_draw_AY1, pData.int_draw_AX2, pData.int_draw_AY2)

                        ' KPTCIR and any other type code produce no output.
                        Case "KPTCIR"
                        Case Else

                    End Select

                End If

            Next
        End If

        'Custom Shapes
        If Not pData.int_AC_draw_type Is Nothing Then
            For i = 0 To pData.int_AC_draw_type.Length - 1
                If Not pData.int_AC_draw_type(i) = Nothing Then
                    Select Case pData.int_AC_draw_type(i)

                        Case "COPCLS"

                            Rect = CheckRect(i, pData.int_AC_draw_x, pData.int_AC_draw_y, pData.int_AC_draw_width, pData.int_AC_draw_layer)

                            If Rect Is Nothing Then

                                OutputLines(mytxtfile, Indent, i, pData.int_AC_draw_layer, pData.int_AC_draw_x, pData.int_AC_draw_y, _
                                            pData.int_AC_draw_width, pData.int_AC_draw_count, pData.int_AC_draw_AB, pData.int_AC_draw_AA, pData.int_AC_draw_AX1, _
                                            pData.int_AC_draw_AY1, pData.int_AC_draw_AX2, pData.int_AC_draw_AY2)
                            Else

                                'Found a rectangle
                                Select Case pData.int_AC_draw_layer(i)
                                    Case "66", "67", "76", "77", "0"

                                        Rect.Filled = McCadFilled.YES

                                        Rect.Write(mytxtfile, Indent)

                                End Select

                            End If

                        Case "COPOPN"

                            OutputLines(mytxtfile, Indent, i, pData.int_AC_draw_layer, pData.int_AC_draw_x, pData.int_AC_draw_y, _
                                        pData.int_AC_draw_width, pData.int_AC_draw_count, pData.int_AC_draw_AB, pData.int_AC_draw_AA, pData.int_AC_draw_AX1, _
                                        pData.int_AC_draw_AY1, pData.int_AC_draw_AX2, pData.int_AC_draw_AY2)
                        Case "COPCIR"
                            OutputCircle(pData.int_AC_draw_x, pData.int_AC_draw_y, pData.int_AC_draw_width, pData.int_AC_draw_layer, mytxtfile, Indent, i, McCadFilled.YES)
                        ' COPCUT and KPTCLS produce no output.
                        Case "COPCUT"

                        Case "KPTCLS"
                    End Select

                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' Gives the i-th pin in list order the i-th alphanumeric name. A pin with no name takes the
    ''' entry only when i is in range and the entry is not Nothing, while a named pin is overwritten
    ''' whenever it differs. Example: {"A1", "A2"} names pins 1 and 2 "A1" and "A2".
    ''' </summary>
    Private Sub Set_Alphanumerics(ByRef Pins As List(Of McCadPin), ByVal alpha_array As String())
        Dim i As Integer = 0
        If Not Pins Is Nothing Then
            For Each Pin As McCadPin In Pins
                If Pin.Alpha = Nothing Then
                    If (i < alpha_array.Length) Then
                        If Not alpha_array(i) = Nothing Then
                            Pin.Alpha = alpha_array(i)
                        End If
                    End If
                ElseIf Not Pin.Alpha = alpha_array(i) Then
                    Pin.Alpha = alpha_array(i)
                End If
                i = i + 1
            Next
        End If

    End Sub

    'Convert PADS layers to Cadstar layers
    Protected Overrides Function map_layers(ByVal layer_number As Integer) As String
        ' Fixed codes are checked first: -2 gives "TOP", -1 and 0 give "X", 1 gives "0" and 2
        ' gives "1". The configured silk, assembly and CY layer numbers are tested before 1 and 2,
        ' so they take precedence if they match either. Every unmatched number gives "X", which
        ' AddMcCadLayers ignores.
        map_layers = Nothing
        If (layer_number = -2) Then
            map_layers = "TOP"
        ElseIf (layer_number = -1) Then
            map_layers = "X"

        ElseIf (layer_number = 0) Then
            map_layers = "X"

        ElseIf (layer_number = PrilaRo.PCBVariables.usrPadsLayerSilk) Then
            map_layers = Config.usrLayerNameSilk

        ElseIf (layer_number = PrilaRo.PCBVariables.usrPadsLayerAssy) Then
            map_layers = Config.usrLayerNameAssy

        ElseIf (layer_number = PrilaRo.PCBVariables.usrPadsLayerCY) Then
            map_layers = Config.usrLayerNameCY

        ElseIf (layer_number = 1) Then
            map_layers = "0"

        ElseIf (layer_number = 2) Then
            map_layers = "1"

        ElseIf (layer_number = PrilaRo.PCBVariables.usrPadsLayerSmask) Then
            map_layers = Config.usrLayerNameSmask

        ElseIf (layer_number = PrilaRo.PCBVariables.usrPadsLayerPmask) Then
            map_layers = Config.usrLayerNamePmask

        ElseIf (layer_number = PrilaRo.PCBVariables.usrPadsLayerSmaskb) Then
            map_layers = Config.usrLayerNameSmaskb

        ElseIf (layer_number = PrilaRo.PCBVariables.usrPadsLayerPmaskb) Then
            map_layers = Config.usrLayerNamePmaskb

        ElseIf (layer_number = PrilaRo.PCBVariables.usrPadsLayer3D) Then
            map_layers = Config.usrLayerName3D
        Else
            map_layers = "X"
        End If

        Return map_layers
    End Function

    ''' <summary>
    ''' Both padstack hooks do nothing here; padstacks are written through McCadPadstack.Write
    ''' inside Write.
    ''' </summary>
    Protected Overrides Sub write_padstack_to_array(ByVal PadstackStart As Integer, ByRef Cadstar_padstack_write As String, ByVal mystring As String, ByVal mystring2 As String, ByVal mystring3 As String, ByVal DrillSize As Single, ByVal padstackname() As String, ByVal padstack_count As Integer)

    End Sub

    Protected Overrides Sub write_padstack_to_file(ByVal PadstackStart As Integer, ByRef Cadstar_padstack_write As String, ByVal mystring As String, ByVal mystring2 As String, ByVal mystring3 As String, ByVal DrillSize As Single, ByVal padstackname() As String, ByVal padstack_count As Integer)

    End Sub

    ''' <summary>
    ''' Leaves the "(MCCAD PCB Library" parenthesis open for the symbols that follow, and leaves
    ''' indent at its starting value; Write_Footer closes it.
    ''' </summary>
    Private Sub Write_Header()
        Indent_Ascii(mytxtfile, indent)
        mytxtfile.WriteLine("% PCBLIBRARIES PCB-ST ASCII Parts.")
        mytxtfile.WriteLine("% Generated by PCB Matrix")
        mytxtfile.WriteLine("")
        mytxtfile.WriteLine("(MCCAD PCB Library")
        indent = indent + 1

        Indent_Ascii(mytxtfile, indent)
        mytxtfile.WriteLine("(FORMAT 3.00)")
        mytxtfile.WriteLine("")

        indent = indent - 1
    End Sub

    ''' <summary>
    ''' Closes the library parenthesis opened by Write_Header.
    ''' </summary>
    Private Sub Write_Footer()
        Indent_Ascii(mytxtfile, indent)
        mytxtfile.WriteLine(")")

    End Sub

    ''' <summary>
    ''' Writes one SYMBOL block. Callers raise indent first so the block nests inside the library,
    ''' and the block's own closing parenthesis is written at that raised depth.
    ''' </summary>
    Private Overloads Sub Write()
        Indent_Ascii(mytxtfile, indent)
        mytxtfile.WriteLine("(SYMBOL """ & pData.int_decalname & """")
        indent = indent + 1

        'Symbol Name and Units
        Indent_Ascii(mytxtfile, indent)
        mytxtfile.Write("(UNITS ")
        If pData.int_units.ToUpper = "M" Then
            mytxtfile.WriteLine("MM)")
        End If


        'Font
        Dim FontHeight As String = Convert.ToString(ConvertMcCadMilsToMM(90))

        Indent_Ascii(mytxtfile, indent)
        mytxtfile.WriteLine("(FONT 0 (NAME ""TimesRoman"") (HEIGHT " & FontHeight & "))")

        'Layers

        'Compile, don't just output
        Dim PartLayers As List(Of McCadLayer)
        ' The layers are compiled from drawing and pad data rather than copied straight from the
        ' input.
        PartLayers = CompileMcCadLayers()
        If Not PartLayers Is Nothing Then
            For Each Layer As McCadLayer In PartLayers
                ' Each layer kind has a fixed layer number: 1, 2, 8, 9, 19 and 21. BottomSilk,
                ' TopMask and BottomMask are collected but have no case here, so they emit no
                ' LAYER line.
                Select Case Layer

                    Case McCadLayer.TopSilk
                        Indent_Ascii(mytxtfile, indent)
                        mytxtfile.WriteLine("(LAYER 1 (KIND " & ConvertMcCadLayer(McCadLayer.TopSilk) & "))")
                    Case McCadLayer.CommonPads
                        Indent_Ascii(mytxtfile, indent)
                        mytxtfile.WriteLine("(LAYER 2 (KIND " & ConvertMcCadLayer(McCadLayer.CommonPads) & "))")
                    Case McCadLayer.TopPads
                        Indent_Ascii(mytxtfile, indent)
                        mytxtfile.WriteLine("(LAYER 8 (KIND " & ConvertMcCadLayer(McCadLayer.TopPads) & "))")
                    Case McCadLayer.BottomPads
                        Indent_Ascii(mytxtfile, indent)
                        mytxtfile.WriteLine("(LAYER 9 (KIND " & ConvertMcCadLayer(McCadLayer.BottomPads) & "))")
                    Case McCadLayer.FabDetailTop
                        Indent_Ascii(mytxtfile, indent)
                        mytxtfile.WriteLine("(LAYER 19 (KIND FABDETAIL))")
                    Case McCadLayer.FabDetailBottom
                        Indent_Ascii(mytxtfile, indent)
                        mytxtfile.WriteLine("(LAYER 21 (KIND FABDETAIL))")
                End Select
            Next
        End If

        Dim myPins As List(Of McCadPin)
        Dim Padstacks As List(Of McCadPadstack)
        myPins = Nothing
        Padstacks = Nothing
        ' Must run before the padstack and pin output, since it fills both lists and sets each
        ' pin's padstack number and finger offset.
        CompilePinsAndPadStacks(myPins, Padstacks, pData.alpha_array)

        'Font list

        BuildFonts()

        'Padstacks
        If Not Padstacks Is Nothing Then
            Dim i As Integer = 0
            For Each Padstack As McCadPadstack In Padstacks
                ' The counter passed to Padstack.Write is the 0-based list position, whereas
                ' padstack Numbers start at 1.
                Padstack.Write(mytxtfile, indent, i)
                i = i + 1
            Next
        End If

        'Pins
        If Not myPins Is Nothing Then
            For Each Pin As McCadPin In myPins
                ' Pins still without a padstack are not written.
                If Pin.PadstackNumber = 0 Then

                Else
                    Pin.Write(mytxtfile, indent)
                End If
            Next
        End If

        'Build shapes
        BuildShapes(mytxtfile, indent)

        indent = indent - 1
        Indent_Ascii(mytxtfile, indent)
        mytxtfile.WriteLine(")")
    End Sub

    ''' <summary>
    ''' Packs up to MaxParts symbols per file, counting with CurrentPartNumber starting at 1.
    ''' Example with MaxParts 2 and five parts: parts 1-2 go to file F, part 3 sees
    ''' CurrentPartNumber 3, footers F and starts F+1 for parts 3-4, and part 5 starts F+2. Part 5
    ''' is also the last part, so F+2 gets its footer too.
    ''' </summary>
    Public Overloads Sub Write(ByVal LibDirectory As String, ByRef FileNumber As Integer, ByVal Extension As String, ByVal Prefix As String, ByRef CurrentPartNumber As Integer, ByVal MaxParts As Integer, ByVal NumberOfParts As Integer, ByRef NumPartsWritten As Integer)
        ' Slashes in the decal name become underscores before the name is used in the symbol
        ' output.
        pData.int_decalname = Replace(pData.int_decalname, "/", "_")
        Dim objFileSystem As New Scripting.FileSystemObject

        If CurrentPartNumber = 1 Then
            ' CreateTextFile overwrites any existing file and writes ASCII; OpenTextFile appends
            ' in ASCII and does not create a missing file.
            mytxtfile = objFileSystem.CreateTextFile(LibDirectory & "\" & Prefix & "-" & Convert.ToString(FileNumber) & Extension, True, False)
            Write_Header()
        ElseIf CurrentPartNumber = MaxParts + 1 Then
            mytxtfile = objFileSystem.OpenTextFile(LibDirectory & "\" & Prefix & "-" & Convert.ToString(FileNumber) & Extension, Scripting.IOMode.ForAppending, False, Scripting.Tristate.TristateFalse)
            Write_Footer()
            mytxtfile.Close()
            FileNumber = FileNumber + 1
            mytxtfile = objFileSystem.CreateTextFile(LibDirectory & "\" & Prefix & "-" & Convert.ToString(FileNumber) & Extension, True, False)
            Write_Header()
            CurrentPartNumber = 1
        Else
            mytxtfile = objFileSystem.OpenTextFile(LibDirectory & "\" & Prefix & "-" & Convert.ToString(FileNumber) & Extension, Scripting.IOMode.ForAppending, False, Scripting.Tristate.TristateFalse)
        End If
        ' The symbol is nested one level inside the library block and the depth is restored
        ' afterwards.
        indent = indent + 1
        Write()
        indent = indent - 1

        NumPartsWritten = NumPartsWritten + 1
        CurrentPartNumber = CurrentPartNumber + 1

        ' The footer goes out only after the final part, so earlier calls leave the file
        ' open-ended for appending.
        If NumPartsWritten = NumberOfParts Then
            Write_Footer()
        End If

        mytxtfile.Close()
    End Sub

    ''' <summary>
    ''' Writes a single part to its own file named after the decal, with header, symbol and footer
    ''' in one call.
    ''' </summary>
    Public Overrides Sub Write(ByVal LibDirectory As String, ByVal Extension As String)
        pData.int_decalname = Replace(pData.int_decalname, "/", "_")
        Dim objFileSystem As New Scripting.FileSystemObject
        mytxtfile = objFileSystem.CreateTextFile(LibDirectory & "\" & pData.int_decalname & Extension, True, False)
        Write_Header()
        indent = indent + 1
        Write()
        indent = indent - 1
        Write_Footer()
        mytxtfile.Close()
    End Sub

    ''' <summary>
    ''' Stores the output configuration whose layer names map_layers returns.
    ''' </summary>
    Sub New(ByVal ConfigFormat As ConfigDLL.OutputFormatConfig)
        MyBase.New()
        Config = ConfigFormat
    End Sub
End Class
