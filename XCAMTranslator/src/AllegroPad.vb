' Turns XCAM pad data into Allegro padstack pad definitions and then writes them out as
' padstack-editor script commands. Import fills this object's geometry, offsets, layer, thermal
' and antipad from an XCAMPad, or from a list of artworks. When a shape is needed, Import reuses
' or creates an AllegroShapeSymbol in a list the caller owns and passes ByRef, so pads can share
' symbols. Build must be called after Import; it uses Layer to pick the grid row and appends the
' commands to the given script file. The equality operators compare two imported pads by symbol
' and dimensions. Option Compare Text makes every string comparison here case-insensitive,
' including the Layer Select Case and the shape-name lookup.
Option Compare Text

Imports PrilaRo
Imports XCAMDLL
Imports System
Imports ConfigDLL
Imports System.Drawing

Public Class AllegroPad
    ''' <summary>
    ''' Allegro geometry used for the main pad row; None stops the TOP layer from writing a pad row,
    ''' and Shape goes with a ShapeSymbol or a shape-only classification.
    ''' </summary>
    Private _GeometryType As AllegroGeometryType
    ''' <summary>
    ''' Main pad size in the padstack's units; for rectangles Import stores the XCAM length here and
    ''' the XCAM width in _Height.
    ''' </summary>
    Private _Width As Double
    Private _Height As Double
    ''' <summary>
    ''' Offsets are written only when nonzero; every import path shown sets them to zero.
    ''' </summary>
    Private _xOffset As Double
    Private _yOffset As Double
    ''' <summary>
    ''' Copied from the XCAM pad and compared by the = operator, but Build does not write it.
    ''' </summary>
    Private _Rotation As Double
    ''' <summary>
    ''' When set, Build writes only a shape-name reference for this layer. The same object also sits
    ''' in the symbol list passed to Import, so several pads can hold one symbol.
    ''' </summary>
    Private _ShapeSymbol As AllegroShapeSymbol
    ''' <summary>
    ''' Set during import and compared by the = operator; BuildAllegroPad picks its own primitive
    ''' type for each row and does not read this field.
    ''' </summary>
    Private _PrimitiveType As AllegroFunctions.AllegroPrimitiveType
    ''' <summary>
    ''' Layer name that Build switches on; an unrecognised name makes Build write nothing.
    ''' </summary>
    Private _Layer As String
    ''' <summary>
    ''' Nothing means no thermal row is written; Import creates it only when the XCAM pad has a
    ''' thermal.
    ''' </summary>
    Private _Thermal As AllegroThermAnti
    ''' <summary>
    ''' Nothing means no antipad row is written; Import creates it only when the XCAM pad has an
    ''' antipad.
    ''' </summary>
    Private _Antipad As AllegroThermAnti

    Public Property GeometryType() As AllegroGeometryType
        Get
            GeometryType = _GeometryType
        End Get
        Set(ByVal Value As AllegroGeometryType)
            _GeometryType = Value
        End Set
    End Property

    Public Property Width() As Double
        Get
            Width = _Width
        End Get
        Set(ByVal Value As Double)
            _Width = Value
        End Set
    End Property

    Public Property Height() As Double
        Get
            Height = _Height
        End Get
        Set(ByVal Value As Double)
            _Height = Value
        End Set
    End Property

    Public Property xOffset() As Double
        Get
            xOffset = _xOffset
        End Get
        Set(ByVal Value As Double)
            _xOffset = Value
        End Set
    End Property

    Public Property yOffset() As Double
        Get
            yOffset = _yOffset
        End Get
        Set(ByVal Value As Double)
            _yOffset = Value
        End Set
    End Property

    Public Property Rotation() As Double
        Get
            Rotation = _Rotation
        End Get
        Set(ByVal Value As Double)
            _Rotation = Value
        End Set
    End Property

    Public Property PrimitiveType() As AllegroFunctions.AllegroPrimitiveType
        Get
            PrimitiveType = _PrimitiveType
        End Get
        Set(ByVal Value As AllegroFunctions.AllegroPrimitiveType)
            _PrimitiveType = Value
        End Set
    End Property

    Public Property Layer() As String
        Get
            Layer = _Layer
        End Get
        Set(ByVal Value As String)
            _Layer = Value
        End Set
    End Property

    Public Property Thermal() As AllegroThermAnti
        Get
            Thermal = _Thermal
        End Get
        Set(ByVal Value As AllegroThermAnti)
            _Thermal = Value
        End Set
    End Property

    Public Property Antipad() As AllegroThermAnti
        Get
            Antipad = _Antipad
        End Get
        Set(ByVal Value As AllegroThermAnti)
            _Antipad = Value
        End Set
    End Property

    Public Property ShapeSymbol() As AllegroShapeSymbol
        Get
            ShapeSymbol = _ShapeSymbol
        End Get
        Set(ByVal Value As AllegroShapeSymbol)
            _ShapeSymbol = Value
        End Set
    End Property

    ''' <summary>
    ''' Writes the rows for one layer, assuming the grid row has already been selected by the
    ''' caller. A shape symbol takes precedence and suppresses the pad, thermal and antipad rows
    ''' entirely. Otherwise up to three blocks are written in the order pad, thermal, antipad. Each
    ''' block sets the geometry, always sets the width, sets the height only for non-circles, sets
    ''' offsets only when nonzero, and ends with a blank line.
    ''' </summary>
    Private Sub BuildAllegroPad(ByVal aPadstack As AllegroScriptFile, _
                          ByVal GeometryType As AllegroFunctions.AllegroGeometryType, _
                          ByVal Width As Double, _
                          ByVal Height As Double, _
                          ByVal xOffset As Double, _
                          ByVal yOffset As Double, _
                          ByVal PadstackUnits As PrilaRo.Units)

        ' Shape symbol path: only the geometry and the symbol name go into the script, so Width,
        ' Height and offsets are ignored for this layer.
        If ShapeSymbol IsNot Nothing Then
            aPadstack.AddCommandPadEditGeometry(AllegroFunctions.AllegroGeometryType.Shape, AllegroFunctions.AllegroPrimitiveType.Pad)
            aPadstack.AddCommandPadEditShapeName(ShapeSymbol.Name)
            aPadstack.AddCommandBlankLine()
        Else

            ' None means there is no main pad on this layer, but thermal and antipad rows can
            ' still follow.
            If GeometryType <> AllegroFunctions.AllegroGeometryType.None Then
                Dim PrimitiveType As AllegroFunctions.AllegroPrimitiveType

                PrimitiveType = AllegroFunctions.AllegroPrimitiveType.Pad
                aPadstack.AddCommandPadEditGeometry(GeometryType, PrimitiveType)
                aPadstack.AddCommandPadEditWidth(Width, PrimitiveType, PadstackUnits, AllegroFunctions.AllegroEditorType.PadstackEditor)
                ' Circles are defined by width alone, so no height command is written for them.
                If GeometryType <> AllegroFunctions.AllegroGeometryType.Circle Then
                    aPadstack.AddCommandPadEditHeight(Height, PrimitiveType, PadstackUnits, AllegroFunctions.AllegroEditorType.PadstackEditor)
                End If
                ' Zero offsets are left out, so the editor keeps its own default for them.
                If xOffset <> 0 Then
                    aPadstack.AddCommandPadEditXOffset(xOffset, PrimitiveType, PadstackUnits, AllegroFunctions.AllegroEditorType.PadstackEditor)
                End If
                If yOffset <> 0 Then
                    aPadstack.AddCommandPadEditYOffset(yOffset, PrimitiveType, PadstackUnits, AllegroFunctions.AllegroEditorType.PadstackEditor)
                End If
                aPadstack.AddCommandBlankLine()

            End If
            ' Thermal row uses the thermal's own geometry and width but takes its height and
            ' offsets from the values passed in for the main pad.
            If Thermal IsNot Nothing Then
                Dim PrimitiveType As AllegroFunctions.AllegroPrimitiveType

                PrimitiveType = AllegroFunctions.AllegroPrimitiveType.Thermal
                aPadstack.AddCommandPadEditGeometry(Thermal.GeometryType, PrimitiveType)
                aPadstack.AddCommandPadEditWidth(Thermal.Width, PrimitiveType, PadstackUnits, AllegroFunctions.AllegroEditorType.PadstackEditor)
                If Thermal.GeometryType <> AllegroFunctions.AllegroGeometryType.Circle Then
                    aPadstack.AddCommandPadEditHeight(Height, PrimitiveType, PadstackUnits, AllegroFunctions.AllegroEditorType.PadstackEditor)
                End If
                If xOffset <> 0 Then
                    aPadstack.AddCommandPadEditXOffset(xOffset, PrimitiveType, PadstackUnits, AllegroFunctions.AllegroEditorType.PadstackEditor)
                End If
                If yOffset <> 0 Then
                    aPadstack.AddCommandPadEditYOffset(yOffset, PrimitiveType, PadstackUnits, AllegroFunctions.AllegroEditorType.PadstackEditor)
                End If
                aPadstack.AddCommandBlankLine()

            End If

            ' Antipad row follows the same pattern as the thermal: its own geometry and width, the
            ' main pad's height and offsets.
            If Antipad IsNot Nothing Then
                Dim PrimitiveType As AllegroFunctions.AllegroPrimitiveType

                PrimitiveType = AllegroFunctions.AllegroPrimitiveType.Antipad
                aPadstack.AddCommandPadEditGeometry(Antipad.GeometryType, PrimitiveType)
                aPadstack.AddCommandPadEditWidth(Antipad.Width, PrimitiveType, PadstackUnits, AllegroFunctions.AllegroEditorType.PadstackEditor)
                If Antipad.GeometryType <> AllegroFunctions.AllegroGeometryType.Circle Then
                    aPadstack.AddCommandPadEditHeight(Height, PrimitiveType, PadstackUnits, AllegroFunctions.AllegroEditorType.PadstackEditor)
                End If
                If xOffset <> 0 Then
                    aPadstack.AddCommandPadEditXOffset(xOffset, PrimitiveType, PadstackUnits, AllegroFunctions.AllegroEditorType.PadstackEditor)
                End If
                If yOffset <> 0 Then
                    aPadstack.AddCommandPadEditYOffset(yOffset, PrimitiveType, PadstackUnits, AllegroFunctions.AllegroEditorType.PadstackEditor)
                End If
                aPadstack.AddCommandBlankLine()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Maps Layer to a grid row in the padstack editor, then writes the pad rows for that row.
    ''' Names are matched case-insensitively, so "top" selects the TOP case. Layers not listed here
    ''' produce no output at all.
    ''' </summary>
    Private Sub BuildAllegroPad(ByVal aPadstack As AllegroScriptFile, _
                          ByVal PadstackUnits As PrilaRo.Units)
        Select Case Layer
            ' TOP is the only layer that checks whether anything will be written; empty top layers
            ' get no comment or grid selection.
            Case "TOP"

                If (GeometryType <> AllegroGeometryType.None) Or (Thermal IsNot Nothing) Or (Antipad IsNot Nothing) Then
                    aPadstack.AddCommandComment(Layer)
                    ' TOP and BOTTOM both select the row and also issue a grid change for it; the
                    ' other layers only select a row.
                    aPadstack.AddCommandPadEditGridRow(AllegroFunctions.AllegroLayerType.BeginLayer)
                    aPadstack.AddCommandPadEditGridChange(AllegroFunctions.AllegroLayerType.BeginLayer)
                    BuildAllegroPad(aPadstack, GeometryType, Width, Height, xOffset, yOffset, PadstackUnits)
                End If

            Case "INNER LAYERS"

                ' INNER LAYERS is written even when the pad has no geometry, thermal or antipad,
                ' which yields only the comment and row selection.
                aPadstack.AddCommandComment(Layer)
                aPadstack.AddCommandPadEditGridRow(AllegroFunctions.AllegroLayerType.InnerLayer)
                BuildAllegroPad(aPadstack, GeometryType, Width, Height, xOffset, yOffset, PadstackUnits)

            ' BOTTOM mirrors TOP but without the emptiness check.
            Case "BOTTOM"

                aPadstack.AddCommandComment(Layer)
                aPadstack.AddCommandPadEditGridRow(AllegroFunctions.AllegroLayerType.EndLayer)
                aPadstack.AddCommandPadEditGridChange(AllegroFunctions.AllegroLayerType.EndLayer)
                BuildAllegroPad(aPadstack, GeometryType, Width, Height, xOffset, yOffset, PadstackUnits)

            ' Mask, paste and assembly layers each get a comment, a row selection and the pad
            ' rows, with no grid change.
            Case "SOLDERMASK TOP"

                aPadstack.AddCommandComment(Layer)
                aPadstack.AddCommandPadEditGridRow(AllegroFunctions.AllegroLayerType.SoldermaskTop)
                BuildAllegroPad(aPadstack, GeometryType, Width, Height, xOffset, yOffset, PadstackUnits)

            Case "SOLDERMASK BOTTOM"

                aPadstack.AddCommandComment(Layer)
                aPadstack.AddCommandPadEditGridRow(AllegroFunctions.AllegroLayerType.SoldermaskBottom)
                BuildAllegroPad(aPadstack, GeometryType, Width, Height, xOffset, yOffset, PadstackUnits)

            Case "PASTEMASK TOP"

                aPadstack.AddCommandComment(Layer)
                aPadstack.AddCommandPadEditGridRow(AllegroFunctions.AllegroLayerType.PastemaskTop)
                BuildAllegroPad(aPadstack, GeometryType, Width, Height, xOffset, yOffset, PadstackUnits)

            Case "PASTEMASK BOTTOM"

                aPadstack.AddCommandComment(Layer)
                aPadstack.AddCommandPadEditGridRow(AllegroFunctions.AllegroLayerType.PastemaskBottom)
                BuildAllegroPad(aPadstack, GeometryType, Width, Height, xOffset, yOffset, PadstackUnits)

            Case "ASSEMBLY BOTTOM"

                aPadstack.AddCommandComment(Layer)
                aPadstack.AddCommandPadEditGridRow(AllegroFunctions.AllegroLayerType.AssemblyBottom)
                BuildAllegroPad(aPadstack, GeometryType, Width, Height, xOffset, yOffset, PadstackUnits)

        End Select
    End Sub

    ''' <summary>
    ''' Public entry point; the script file is only appended to, so the ByRef lets the caller keep
    ''' the same object it passed in.
    ''' </summary>
    Public Sub Build(ByRef ScriptFile As AllegroScriptFile, _
                     ByVal PadstackUnits As PrilaRo.Units)
        BuildAllegroPad(ScriptFile, PadstackUnits)
    End Sub

    ''' <summary>
    ''' Builds a base name for a shape symbol from a primitive's dimensions. Only rectangles are
    ''' handled; any other primitive type returns "complex". The name has the form prefix, width,
    ''' "x", length, "a", area. While the name length plus 3 is over 20, the name is rebuilt with
    ''' coarser rounding, up to three times.
    ''' </summary>
    Private Function DetermineComplexName(ByVal xPrimitive As XCAMPrimitive) As String
        Dim tPrefix As String

        DetermineComplexName = "complex"
        tPrefix = "cmplx"

        ' The prefix depends only on the lower-right corner: Straight gives "cmplxdr", Round gives
        ' "cr", and any other style gives "cmplxrr".
        Select Case xPrimitive.Type
            Case XCAMPrimitiveType.Rectangle
                Dim xRectangle As XCAMRectangle

                xRectangle = xPrimitive
                Select Case xRectangle.LowerRightCornerStyle()
                    Case XCAMCornerStyle.Straight
                        tPrefix = tPrefix & "dr"
                    Case XCAMCornerStyle.Round
                        tPrefix = "cr"
                    Case Else
                        tPrefix = tPrefix & "rr"
                End Select

                ' First attempt keeps one decimal on the sides and two on the area. Example: width
                ' 1.2, length 2.4, Straight gives "cmplxdr1.2x2.4a2.88", which is 19 characters.
                DetermineComplexName = tPrefix
                DetermineComplexName = DetermineComplexName & Math.Round(xRectangle.Width, 1)
                DetermineComplexName = DetermineComplexName & "x"
                DetermineComplexName = DetermineComplexName & Math.Round(xRectangle.Length, 1)
                DetermineComplexName = DetermineComplexName & "a"
                DetermineComplexName = DetermineComplexName & Math.Round(xRectangle.Length * xRectangle.Width, 2)
                ' Three characters of headroom are kept within 20. In the example, 19 + 3 is over
                ' 20, so the area is rounded to whole units, giving "cmplxdr1.2x2.4a3" (16
                ' characters), which passes the next check and is returned.
                If DetermineComplexName.Length + 3 > 20 Then

                    DetermineComplexName = tPrefix
                    DetermineComplexName = DetermineComplexName & Math.Round(xRectangle.Width, 1)
                    DetermineComplexName = DetermineComplexName & "x"
                    DetermineComplexName = DetermineComplexName & Math.Round(xRectangle.Length, 1)
                    DetermineComplexName = DetermineComplexName & "a"
                    DetermineComplexName = DetermineComplexName & Math.Round(xRectangle.Length * xRectangle.Width, 0)

                Else
                    Return DetermineComplexName
                End If
                ' Second fallback rounds the sides to whole units too.
                If DetermineComplexName.Length + 3 > 20 Then

                    DetermineComplexName = tPrefix
                    DetermineComplexName = DetermineComplexName & Math.Round(xRectangle.Width, 0)
                    DetermineComplexName = DetermineComplexName & "x"
                    DetermineComplexName = DetermineComplexName & Math.Round(xRectangle.Length, 0)
                    DetermineComplexName = DetermineComplexName & "a"
                    DetermineComplexName = DetermineComplexName & Math.Round(xRectangle.Length * xRectangle.Width, 0)

                Else
                    Return DetermineComplexName
                End If
                ' Last fallback drops the area. It falls through to the end of the function, so
                ' this width-by-length name is returned whatever its length.
                If DetermineComplexName.Length + 3 > 20 Then

                    DetermineComplexName = tPrefix
                    DetermineComplexName = DetermineComplexName & Math.Round(xRectangle.Width, 0)
                    DetermineComplexName = DetermineComplexName & "x"
                    DetermineComplexName = DetermineComplexName & Math.Round(xRectangle.Length, 0)

                Else
                    Return DetermineComplexName
                End If

            ' Non-rectangles keep the initial "complex" value.
            Case Else

        End Select
    End Function

    ''' <summary>
    ''' Turns the dimension-based name into one not yet used in ShapeSymbols. Dots become hyphens,
    ''' so "cmplxdr1.2x2.4a3" becomes "cmplxdr1-2x2-4a3". If that name is taken, "-1", "-2" and so
    ''' on are tried in turn. Name matching is case-insensitive, and an empty or Nothing list
    ''' accepts the base name at once.
    ''' </summary>
    Private Function DetermineComplexName(ByVal ShapeSymbols As Generic.List(Of AllegroShapeSymbol), _
                                          ByVal xPrimitive As XCAMPrimitive) As String
        Dim index As Integer

        index = 1
        DetermineComplexName = DetermineComplexName(xPrimitive)
        DetermineComplexName = DetermineComplexName.Replace(".", "-")

        Dim isValid As Boolean
        Dim count As Integer
        Dim SuffixName As String
        count = 0
        isValid = False
        ' Each pass tests one candidate: the bare name first (count 0), then the name with a
        ' numeric suffix; the loop ends at the first name no symbol holds.
        Do Until isValid
            SuffixName = DetermineComplexName
            If count <> 0 Then
                SuffixName = SuffixName & "-" & count
            End If
            If FindShapeSymbol(ShapeSymbols, SuffixName) Then
                count = count + 1
            Else
                DetermineComplexName = SuffixName
                isValid = True
            End If

        Loop
    End Function

    ''' <summary>
    ''' Artwork version of the base name, built from the bounding rectangle returned by
    ''' DetermineExtents and always starting with "complex". It uses the same staged shortening
    ''' against the 20-character limit. Example: extents 10.4 by 3.2 give "complex10.4x3.2a33.28"
    ''' (21 characters) and then "complex10.4x3.2a33" (18). Both fail the plus-3 check, so
    ''' "complex10x3a33" (14) is returned.
    ''' </summary>
    Private Function DetermineComplexName(ByVal xArtworks As Generic.List(Of XCAMArtwork)) As String

        Dim xExtents As RectangleF

        xExtents = DetermineExtents(xArtworks)

        DetermineComplexName = "complex"
        DetermineComplexName = DetermineComplexName & Math.Round(xExtents.Width, 1)
        DetermineComplexName = DetermineComplexName & "x"
        DetermineComplexName = DetermineComplexName & Math.Round(xExtents.Height, 1)
        DetermineComplexName = DetermineComplexName & "a"
        DetermineComplexName = DetermineComplexName & Math.Round(xExtents.Height * xExtents.Width, 2)
        If DetermineComplexName.Length + 3 > 20 Then
            DetermineComplexName = "complex"
            DetermineComplexName = DetermineComplexName & Math.Round(xExtents.Width, 1)
            DetermineComplexName = DetermineComplexName & "x"
            DetermineComplexName = DetermineComplexName & Math.Round(xExtents.Height, 1)
            DetermineComplexName = DetermineComplexName & "a"
            DetermineComplexName = DetermineComplexName & Math.Round(xExtents.Height * xExtents.Width, 0)

        Else
            Return DetermineComplexName
        End If
        If DetermineComplexName.Length + 3 > 20 Then
            DetermineComplexName = "complex"
            DetermineComplexName = DetermineComplexName & Math.Round(xExtents.Width, 0)
            DetermineComplexName = DetermineComplexName & "x"
            DetermineComplexName = DetermineComplexName & Math.Round(xExtents.Height, 0)
            DetermineComplexName = DetermineComplexName & "a"
            DetermineComplexName = DetermineComplexName & Math.Round(xExtents.Height * xExtents.Width, 0)

        Else
            Return DetermineComplexName
        End If
        ' Final fallback drops the area and is returned whatever its length, because the function
        ' value is left holding it.
        If DetermineComplexName.Length + 3 > 20 Then
            DetermineComplexName = "complex"
            DetermineComplexName = DetermineComplexName & Math.Round(xExtents.Width, 0)
            DetermineComplexName = DetermineComplexName & "x"
            DetermineComplexName = DetermineComplexName & Math.Round(xExtents.Height, 0)

        Else
            Return DetermineComplexName
        End If

    End Function

    ''' <summary>
    ''' Same unique-suffix search as the primitive overload, applied to the artwork-based name.
    ''' </summary>
    Private Function DetermineComplexName(ByVal ShapeSymbols As Generic.List(Of AllegroShapeSymbol), _
                                          ByVal xArtworks As Generic.List(Of XCAMArtwork)) As String
        Dim index As Integer

        index = 1
        DetermineComplexName = DetermineComplexName(xArtworks)
        DetermineComplexName = DetermineComplexName.Replace(".", "-")

        Dim isValid As Boolean
        Dim count As Integer
        Dim SuffixName As String
        count = 0
        isValid = False
        Do Until isValid
            SuffixName = DetermineComplexName
            If count <> 0 Then
                SuffixName = SuffixName & "-" & count
            End If
            If FindShapeSymbol(ShapeSymbols, SuffixName) Then
                count = count + 1
            Else
                DetermineComplexName = SuffixName
                isValid = True
            End If

        Loop
    End Function

    ''' <summary>
    ''' Decides whether an existing symbol's primitive matches a pad primitive. Two Nothing values
    ''' match, and one Nothing never matches. Differing types never match. Rectangles are compared
    ''' with the XCAMRectangle = operator. For any other shared type the initial False stands, so
    ''' only rectangles can ever be reported equal.
    ''' </summary>
    Private Function PrimitiveEqual(ByVal FirstPrimitive As XCAMPrimitive,
                                    ByVal SecondPrimitive As XCAMPrimitive) As Boolean

        PrimitiveEqual = False
        If FirstPrimitive Is Nothing And SecondPrimitive Is Nothing Then
            Return True
        End If
        If FirstPrimitive Is Nothing Or SecondPrimitive Is Nothing Then
            Return False
        End If

        If FirstPrimitive.Type <> SecondPrimitive.Type Then
            Return False
        End If

        If FirstPrimitive.Type = XCAMPrimitiveType.Rectangle Then
            Dim xRectangle1 As XCAMRectangle
            Dim xRectangle2 As XCAMRectangle

            xRectangle1 = DirectCast(FirstPrimitive, XCAMRectangle)
            xRectangle2 = DirectCast(SecondPrimitive, XCAMRectangle)

            If xRectangle1 = xRectangle2 Then
                PrimitiveEqual = True
            Else
                PrimitiveEqual = False
            End If

        End If


    End Function

    ''' <summary>
    ''' Linear search for the first symbol whose stored primitive matches by PrimitiveEqual; returns
    ''' Nothing for a Nothing list or when no symbol matches.
    ''' </summary>
    Private Function FindShapeSymbol(ByVal ShapeSymbols As Generic.List(Of AllegroShapeSymbol), _
                                     ByVal xPrimitive As XCAMPrimitive) As AllegroShapeSymbol

        Dim index As Integer
        Dim isFound As Boolean

        FindShapeSymbol = Nothing

        If ShapeSymbols Is Nothing Then
            Return Nothing
        End If

        index = 0
        isFound = False
        Do While index < ShapeSymbols.Count And isFound = False
            Dim l_ShapeSymbol As AllegroShapeSymbol

            l_ShapeSymbol = ShapeSymbols.Item(index)

            If PrimitiveEqual(xPrimitive, l_ShapeSymbol.Primitive) Then
                FindShapeSymbol = l_ShapeSymbol
                isFound = True
            End If

            index = index + 1
        Loop

    End Function

    ''' <summary>
    ''' Compares two artwork lists element by element, in order, using the XCAMArtwork &lt;&gt;
    ''' operator. The same items in a different order count as different. Two Nothing lists are
    ''' equal, a Nothing list never equals a non-Nothing one, and differing counts fail before any
    ''' element is compared. The loop stops at the first mismatch.
    ''' </summary>
    Private Function ArtworksEqual(ByVal FirstArtworks As Generic.List(Of XCAMArtwork),
                                   ByVal SecondArtworks As Generic.List(Of XCAMArtwork)) As Boolean
        Dim index As Integer
        Dim isequal As Boolean

        ArtworksEqual = False

        If FirstArtworks Is Nothing And SecondArtworks Is Nothing Then
            Return True
        End If
        If (FirstArtworks Is Nothing And SecondArtworks IsNot Nothing) Or _
           (FirstArtworks IsNot Nothing And SecondArtworks Is Nothing) Then
            Return False
        End If
        If FirstArtworks.Count <> SecondArtworks.Count Then
            Return False
        End If

        index = 0
        isequal = True
        Do While index < FirstArtworks.Count And isequal
            If FirstArtworks(index) <> SecondArtworks(index) Then
                isequal = False
            Else

            End If

            index = index + 1
        Loop

        Return isequal

    End Function


    ''' <summary>
    ''' First symbol whose stored artworks equal the input list is returned; a fresh CloneArtworks
    ''' result of the input is compared on each pass.
    ''' </summary>
    Private Function FindShapeSymbol(ByVal ShapeSymbols As Generic.List(Of AllegroShapeSymbol), _
                                     ByVal xArtworks As Generic.List(Of XCAMArtwork)) As AllegroShapeSymbol

        Dim index As Integer
        Dim isFound As Boolean

        FindShapeSymbol = Nothing

        If ShapeSymbols Is Nothing Then
            Return Nothing
        End If

        index = 0
        isFound = False
        Do While index < ShapeSymbols.Count And isFound = False
            Dim l_ShapeSymbol As AllegroShapeSymbol

            l_ShapeSymbol = ShapeSymbols.Item(index)

            If ArtworksEqual(CloneArtworks(xArtworks), l_ShapeSymbol.Artworks) Then
                FindShapeSymbol = l_ShapeSymbol
                isFound = True
            End If

            index = index + 1
        Loop

    End Function


    ''' <summary>
    ''' Name-only lookup used by the unique-name search; matching is case-insensitive under Option
    ''' Compare Text.
    ''' </summary>
    Private Function FindShapeSymbol(ByVal ShapeSymbols As Generic.List(Of AllegroShapeSymbol), _
                                     ByVal Name As String) As Boolean

        Dim index As Integer

        FindShapeSymbol = False

        If ShapeSymbols Is Nothing Then
            ' Nothing converts to False for a Boolean result, so a Nothing list reports the name
            ' as free.
            Return Nothing
        End If

        index = 0
        Do While index < ShapeSymbols.Count And FindShapeSymbol = False
            With ShapeSymbols.Item(index)
                If .Name = Name Then
                    FindShapeSymbol = True
                End If
            End With
            index = index + 1
        Loop

    End Function


    ''' <summary>
    ''' Classifies one of the pad's primitives (pad, antipad or thermal, chosen by tPrimitiveType)
    ''' into an Allegro geometry with dimensions. The dimensioned branches set PrimitiveType back to
    ''' Pad. Rounded shapes that are neither square-cornered nor oblong are marked Shape and get no
    ''' dimensions here.
    ''' </summary>
    Private Sub ImportPad(ByVal xPad As XCAMPad, _
                          ByVal tPrimitiveType As AllegroFunctions.AllegroPrimitiveType)

        Dim l_Primitive As XCAMPrimitive
        l_Primitive = Nothing

        Select Case tPrimitiveType
            Case AllegroFunctions.AllegroPrimitiveType.Pad
                l_Primitive = xPad.Primitive
            Case AllegroFunctions.AllegroPrimitiveType.Antipad
                l_Primitive = xPad.Antipad
            Case AllegroFunctions.AllegroPrimitiveType.Thermal
                l_Primitive = xPad.Thermal
        End Select

        PrimitiveType = tPrimitiveType

        If l_Primitive IsNot Nothing Then
            Dim xCircle As XCAMCircle
            Dim xSquare As XCAMSquare
            Dim xRectangle As XCAMRectangle

            Select Case l_Primitive.Type
                Case XCAMPrimitiveType.Circle
                    xCircle = DirectCast(xPad.Primitive, XCAMCircle)
                    GeometryType = AllegroGeometryType.Circle
                    Width = xCircle.Diameter
                    xOffset = 0
                    yOffset = 0
                    PrimitiveType = AllegroFunctions.AllegroPrimitiveType.Pad
                ' Square rule: straight corners, or round corners of zero length, give a Square.
                ' Round corners with size equal to half the corner length give an Oblong. Any
                ' other round corner gives a Shape.
                Case XCAMPrimitiveType.Square
                    xSquare = DirectCast(xPad.Primitive, XCAMSquare)
                    If xSquare.CornerStyle = XCAMCornerStyle.Straight Or _
                       (xSquare.CornerStyle = XCAMCornerStyle.Round And xSquare.CornerLength = 0) Then
                        GeometryType = AllegroGeometryType.Square
                        Width = xSquare.Size
                        Height = xSquare.Size
                        xOffset = 0
                        yOffset = 0
                        PrimitiveType = AllegroFunctions.AllegroPrimitiveType.Pad
                    ElseIf xSquare.CornerStyle = XCAMCornerStyle.Round And xSquare.Size = xSquare.CornerLength / 2 Then
                        GeometryType = AllegroGeometryType.Oblong
                        Width = xSquare.Size
                        Height = xSquare.Size
                        xOffset = 0
                        yOffset = 0
                        PrimitiveType = AllegroFunctions.AllegroPrimitiveType.Pad
                    ElseIf xSquare.CornerStyle = XCAMCornerStyle.Round Or xSquare.CornerStyle = XCAMCornerStyle.Round Then
                        GeometryType = AllegroGeometryType.Shape
                    End If
                ' Rectangle rule: XCAM length goes to Width and XCAM width to Height. Round
                ' corners equal to half the width make the ends fully rounded, so the result is
                ' Oblong; for example, width 0.6 with corner length 0.3.
                Case XCAMPrimitiveType.Rectangle
                    xRectangle = DirectCast(xPad.Primitive, XCAMRectangle)
                    If xRectangle.CornerStyle = XCAMCornerStyle.Straight Or _
                       (xRectangle.CornerStyle() = XCAMCornerStyle.Round And xRectangle.CornerLength = 0) Then
                        GeometryType = AllegroGeometryType.Rectangle
                        Width = xRectangle.Length
                        Height = xRectangle.Width
                        xOffset = 0
                        yOffset = 0
                        PrimitiveType = AllegroFunctions.AllegroPrimitiveType.Pad
                    ElseIf xRectangle.CornerStyle = XCAMCornerStyle.Round And xRectangle.Width = xRectangle.CornerLength * 2 Then
                        GeometryType = AllegroGeometryType.Oblong
                        Width = xRectangle.Length
                        Height = xRectangle.Width
                        xOffset = 0
                        yOffset = 0
                        PrimitiveType = AllegroFunctions.AllegroPrimitiveType.Pad
                    ElseIf xRectangle.CornerStyle() = XCAMCornerStyle.Round Or xRectangle.CornerStyle = XCAMCornerStyle.Round Then
                        GeometryType = AllegroGeometryType.Shape
                    End If
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Fills this pad from either an artwork list or an XCAM pad, and may add a new shape symbol to
    ''' ShapeSymbols. ShapeSymbols is ByRef so that a list created here when the caller passed
    ''' Nothing reaches the caller. Call this before Build.
    ''' </summary>
    Public Sub Import(ByVal xPad As XCAMPad, _
                      ByVal xArtworks As Generic.List(Of XCAMArtwork), _
                      ByRef ShapeSymbols As Generic.List(Of AllegroShapeSymbol), _
                      ByVal aOutputConfig As AllegroOutputConfig)

        ' Artwork path; the list must contain at least one artwork, because its first element
        ' supplies both the layer and the symbol units.
        If xArtworks IsNot Nothing Or xPad Is Nothing Then
            Dim gShapeSymbol As AllegroShapeSymbol

            Layer = xArtworks(0).DetermineLayer()

            ' Reuse an existing symbol with identical artworks in the same order; only otherwise
            ' is a new uniquely named symbol created, imported and appended.
            gShapeSymbol = FindShapeSymbol(ShapeSymbols, xArtworks)
            If gShapeSymbol Is Nothing Then
                Dim gName As String

                gName = DetermineComplexName(ShapeSymbols, xArtworks)
                gShapeSymbol = New AllegroShapeSymbol(aOutputConfig.LibraryDirectory, gName, AllegroScriptFileType.ComplexPadstack, aOutputConfig)
                gShapeSymbol.ShapeSymbolUnits = xArtworks(0).StoreUnits
                gShapeSymbol.eAllegroShapeBaseOn = AllegroShapeSymbol.AllegroShapeBasedOn_e.Artwork
                gShapeSymbol.Import(xArtworks, aOutputConfig)
                If ShapeSymbols Is Nothing Then
                    ShapeSymbols = New Generic.List(Of AllegroShapeSymbol)
                End If
                ShapeSymbols.Add(gShapeSymbol)
            End If
            ' Marking the pad as Shape with a symbol makes Build write only the shape reference
            ' for this layer.
            GeometryType = AllegroGeometryType.Shape
            ShapeSymbol = gShapeSymbol
        Else

            ' XCAM pad path: layer and rotation are copied, then the main primitive is classified
            ' with the same circle, square and rectangle rules as ImportPad.
            Layer = xPad.Layer
            Rotation = xPad.Rotation
            If xPad.Primitive IsNot Nothing Then
                Dim xCircle As XCAMCircle
                Dim xSquare As XCAMSquare
                Dim xRectangle As XCAMRectangle
                Dim gShapeSymbol As AllegroShapeSymbol, tCornerStyleString As String, tCornerStyle As XCAMCornerStyle

                Select Case xPad.Primitive.Type
                    Case XCAMPrimitiveType.Circle
                        xCircle = DirectCast(xPad.Primitive, XCAMCircle)
                        GeometryType = AllegroGeometryType.Circle
                        Width = xCircle.Diameter
                        xOffset = 0
                        yOffset = 0
                        PrimitiveType = AllegroFunctions.AllegroPrimitiveType.Pad
                    Case XCAMPrimitiveType.Square
                        xSquare = DirectCast(xPad.Primitive, XCAMSquare)
                        ' Square classification: Square for sharp or zero-radius corners, Oblong
                        ' when size equals half the corner length, and Shape for other round
                        ' corners, without creating a symbol.
                        If xSquare.CornerStyle = XCAMCornerStyle.Straight Or _
                           (xSquare.CornerStyle = XCAMCornerStyle.Round And xSquare.CornerLength = 0) Then
                            GeometryType = AllegroGeometryType.Square
                            Width = xSquare.Size
                            Height = xSquare.Size
                            xOffset = 0
                            yOffset = 0
                            PrimitiveType = AllegroFunctions.AllegroPrimitiveType.Pad
                        ElseIf xSquare.CornerStyle = XCAMCornerStyle.Round And xSquare.Size = xSquare.CornerLength / 2 Then
                            GeometryType = AllegroGeometryType.Oblong
                            Width = xSquare.Size
                            Height = xSquare.Size
                            xOffset = 0
                            yOffset = 0
                            PrimitiveType = AllegroFunctions.AllegroPrimitiveType.Pad
                        ElseIf xSquare.CornerStyle = XCAMCornerStyle.Round Or xSquare.CornerStyle = XCAMCornerStyle.Round Then
                            GeometryType = AllegroGeometryType.Shape
                        End If
                    Case XCAMPrimitiveType.Rectangle
                        xRectangle = DirectCast(xPad.Primitive, XCAMRectangle)
                        ' For rectangles, the XCAM length becomes Allegro Width and the XCAM width
                        ' becomes Height.
                        If xRectangle.CornerStyle = XCAMCornerStyle.Straight Or _
                           (xRectangle.CornerStyle() = XCAMCornerStyle.Round And xRectangle.CornerLength = 0) Then
                            GeometryType = AllegroGeometryType.Rectangle
                            Width = xRectangle.Length
                            Height = xRectangle.Width
                            xOffset = 0
                            yOffset = 0
                            PrimitiveType = AllegroFunctions.AllegroPrimitiveType.Pad
                        ElseIf xRectangle.CornerStyle = XCAMCornerStyle.Round And xRectangle.Width = xRectangle.CornerLength * 2 Then
                            GeometryType = AllegroGeometryType.Oblong
                            Width = xRectangle.Length
                            Height = xRectangle.Width
                            xOffset = 0
                            yOffset = 0
                            PrimitiveType = AllegroFunctions.AllegroPrimitiveType.Pad
                        ElseIf xRectangle.CornerStyle() = XCAMCornerStyle.Round Or xRectangle.CornerStyle = XCAMCornerStyle.Round Then
                            GeometryType = AllegroGeometryType.Shape
                            gShapeSymbol = FindShapeSymbol(ShapeSymbols, xPad.Primitive)
                            If gShapeSymbol Is Nothing Then
                                Dim gName As String

                                gName = DetermineComplexName(ShapeSymbols, xPad.Primitive)
                                gShapeSymbol = New AllegroShapeSymbol(aOutputConfig.LibraryDirectory, gName, AllegroScriptFileType.ComplexPadstack, aOutputConfig)
                                gShapeSymbol.ShapeSymbolUnits = xPad.Primitive.StoreUnits
                                gShapeSymbol.eAllegroShapeBaseOn = AllegroShapeSymbol.AllegroShapeBasedOn_e.Primitive
                                gShapeSymbol.Import(xPad.Primitive)
                                If ShapeSymbols Is Nothing Then
                                    ShapeSymbols = New Generic.List(Of AllegroShapeSymbol)
                                End If
                                ShapeSymbols.Add(gShapeSymbol)
                            End If
                            ShapeSymbol = gShapeSymbol

                        ElseIf xRectangle.CornerStyle = XCAMCornerStyle.Mixed AndAlso xRectangle.CornerStyles IsNot Nothing Then
                            tCornerStyleString = ""
                            For Each tCornerStyle In xRectangle.CornerStyles
                                Select Case tCornerStyle
                                    Case XCAMCornerStyle.Straight
                                        tCornerStyleString = tCornerStyleString & "S"
                                    Case XCAMCornerStyle.Round
                                        tCornerStyleString = tCornerStyleString & "R"
                                End Select
                            Next
                            ' Only a four-corner description can become a shape. Any other count
                            ' falls back to a plain rectangle, and the corner rounding is not
                            ' carried over.
                            If xRectangle.CornerLengths.Count = 4 Then
                                ' Alternating straight and round corners, where the round ones at
                                ' indices 1 and 3 both equal half the width, become a shape
                                ' symbol. Example: width 0.6, styles Straight, Round, Straight,
                                ' Round, lengths 0, 0.3, 0, 0.3 give "SRSR" and 0.3 = 0.6 / 2.
                                If tCornerStyleString = "SRSR" And xRectangle.CornerLengths(1) = xRectangle.Width / 2 And _
                               xRectangle.CornerLengths(3) = xRectangle.CornerLengths(1) Then
                                    GeometryType = AllegroGeometryType.Shape
                                    gShapeSymbol = FindShapeSymbol(ShapeSymbols, xPad.Primitive)
                                    If gShapeSymbol Is Nothing Then
                                        Dim gName As String

                                        gName = DetermineComplexName(ShapeSymbols, xPad.Primitive)
                                        gShapeSymbol = New AllegroShapeSymbol(aOutputConfig.LibraryDirectory, gName, AllegroScriptFileType.ComplexPadstack, aOutputConfig)
                                        gShapeSymbol.ShapeSymbolUnits = xPad.Primitive.StoreUnits
                                        gShapeSymbol.eAllegroShapeBaseOn = AllegroShapeSymbol.AllegroShapeBasedOn_e.Primitive
                                        gShapeSymbol.Import(xPad.Primitive)
                                        If ShapeSymbols Is Nothing Then
                                            ShapeSymbols = New Generic.List(Of AllegroShapeSymbol)
                                        End If
                                        ShapeSymbols.Add(gShapeSymbol)
                                    End If
                                    ShapeSymbol = gShapeSymbol
                                Else
                                    ' Any other mixed pattern is written as a plain rectangle with
                                    ' the full length and width.
                                    GeometryType = AllegroGeometryType.Rectangle
                                    Width = xRectangle.Length
                                    Height = xRectangle.Width
                                    xOffset = 0
                                    yOffset = 0
                                    PrimitiveType = AllegroFunctions.AllegroPrimitiveType.Pad
                                End If
                            Else
                                GeometryType = AllegroGeometryType.Rectangle
                                Width = xRectangle.Length
                                Height = xRectangle.Width
                                xOffset = 0
                                yOffset = 0
                                PrimitiveType = AllegroFunctions.AllegroPrimitiveType.Pad
                            End If

                        End If
                End Select
            End If

            ' Thermal and antipad are built from the pad's main primitive type: circle pads give
            ' circles, and square or rectangle pads give squares.
            If xPad IsNot Nothing Then
                If xPad.Thermal IsNot Nothing Then
                    Thermal = New AllegroThermAnti
                    Thermal.ThermAntiType = AllegroThermAntiType.Thermal
                    If xPad.Primitive.Type = XCAMPrimitiveType.Circle Then
                        Thermal.GeometryType = AllegroFunctions.AllegroGeometryType.Circle
                    ElseIf xPad.Primitive.Type = XCAMPrimitiveType.Square Or _
                           xPad.Primitive.Type = XCAMPrimitiveType.Rectangle Then
                        Thermal.GeometryType = AllegroFunctions.AllegroGeometryType.Square
                    End If
                    ' Thermal width is copied from the pad width just computed above, so the pad
                    ' must be classified first.
                    Thermal.Width = Width
                    Thermal.xOffset = 0
                    Thermal.yOffset = 0
                End If

                If xPad.Antipad IsNot Nothing Then
                    Antipad = New AllegroThermAnti
                    Antipad.ThermAntiType = AllegroThermAntiType.Antipad
                    If xPad.Primitive.Type = XCAMPrimitiveType.Circle Then
                        Antipad.GeometryType = AllegroFunctions.AllegroGeometryType.Circle
                    ElseIf xPad.Primitive.Type = XCAMPrimitiveType.Square Or _
                           xPad.Primitive.Type = XCAMPrimitiveType.Rectangle Then
                        Antipad.GeometryType = AllegroFunctions.AllegroGeometryType.Square
                    End If
                    ' Antipad width comes from the XCAM antipad's own size rather than from the
                    ' pad.
                    Antipad.Width = xPad.Antipad.Size
                    Antipad.xOffset = 0
                    Antipad.yOffset = 0
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Two pads are equal when both are Nothing, or when they agree on the shape symbol, geometry
    ''' type, width, height, offsets, rotation, primitive type and layer. Thermal and antipad are
    ''' not compared. Layer names compare case-insensitively.
    ''' </summary>
    Public Shared Operator =(ByVal aPad As AllegroPad, ByVal bPad As AllegroPad) As Boolean

        If aPad Is Nothing And bPad Is Nothing Then
            Return True
        End If
        If (aPad Is Nothing And bPad IsNot Nothing) Or _
           (aPad IsNot Nothing And bPad Is Nothing) Then
            Return False
        End If
        ' A pad with a symbol never equals one without; when both have symbols, the
        ' AllegroShapeSymbol <> operator decides.
        If (aPad.ShapeSymbol Is Nothing And bPad.ShapeSymbol IsNot Nothing) Or _
           (aPad.ShapeSymbol IsNot Nothing And bPad.ShapeSymbol Is Nothing) Then
            Return False
        End If
        If aPad.ShapeSymbol <> bPad.ShapeSymbol Then
            Return False
        End If
        ' Any differing field jumps to NotEqual; a differing geometry type reaches the same return
        ' directly.
        If aPad.GeometryType = bPad.GeometryType Then
            If aPad.Width <> bPad.Width Then : GoTo NotEqual : End If
            If aPad.Height <> bPad.Height Then : GoTo NotEqual : End If
            If aPad.xOffset <> bPad.xOffset Then : GoTo NotEqual : End If
            If aPad.yOffset <> bPad.yOffset Then : GoTo NotEqual : End If
            If aPad.Rotation <> bPad.Rotation Then : GoTo NotEqual : End If
            If aPad.PrimitiveType <> bPad.PrimitiveType Then : GoTo NotEqual : End If
            If aPad.Layer <> bPad.Layer Then : GoTo NotEqual : End If


        Else
NotEqual:
            Return False
        End If

        Return True

    End Operator

    ''' <summary>
    ''' Defined as the exact negation of the = operator, so both always agree.
    ''' </summary>
    Public Shared Operator <>(ByVal aPad As AllegroPad, _
                              ByVal bPad As AllegroPad) As Boolean

        If aPad = bPad Then
            Return False
        Else
            Return True
        End If

    End Operator

End Class
