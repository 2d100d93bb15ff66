' Converts XCAM artwork primitives into Pantheon part-line objects and holds the small helpers
' that those converters and the part-line writers share. Each Import*Artwork function checks the
' artwork's Type, casts it to the matching artwork subclass, and filters its layer through
' Check_ValidLayer, except for text. It then maps the layer name with Map_XCAMLayer, using names
' from the PantheonOutputConfig, and copies the geometry into a new part line built with the
' artwork's format and three unit settings. Outlines are expanded into vertex lists by
' XCAMVertexGenerator before they are added to paths or polygons. An importer returns Nothing when
' the artwork is Nothing, of another type, or rejected.
Imports XCAMDLL
Imports PrilaRo
Imports ConfigDLL
Public Module PantheonFunctions

    ''' <summary>
    ''' Writes Indent spaces at the current position, so a count of zero or less writes nothing.
    ''' Indent is ByRef but left unchanged here, so a caller that raises it temporarily, as
    ''' PantheonPartLinePath.Write does, must lower it again itself.
    ''' </summary>
    Public Sub IndentAscii(ByVal PantheonFile As IO.StreamWriter, ByRef Indent As Integer)
        For i As Integer = 1 To Indent
            PantheonFile.Write(" ")
        Next
    End Sub

    ''' <summary>
    ''' Translates an XCAM layer name into the Pantheon layer name. Mask, silkscreen and assembly
    ''' layers take the user-configured name for both sides, so top and bottom artwork land on the
    ''' same Pantheon layer. COURTYARD and DOCUMENTATION take their own configured names. Any name
    ''' without a Case returns Nothing. Every caller in this module passes isThruHole as False.
    ''' </summary>
    Public Function Map_XCAMLayer(ByVal Layer As String, ByVal Pantheon As PantheonOutputConfig, ByVal isThruHole As Boolean) As String
        'Ex: TOP => PAD for Pantheon Output
        Dim Layer2 As String = Nothing

        ' Layer2 stays Nothing when no Case matches, and that Nothing is what callers get for an
        ' unrecognised layer.
        Select Case Layer

            Case "TOP"

                ' Example: ("TOP", cfg, False) returns "PAD", and ("TOP", cfg, True) returns
                ' "SIGNAL".
                If Not isThruHole Then
                    Layer2 = "PAD"
                Else
                    Layer2 = "SIGNAL"
                End If

            Case "BOTTOM"

                ' BOTTOM always maps to POWER, whatever the value of isThruHole.
                Layer2 = "POWER"

            Case "SOLDERMASK TOP"

                ' Both soldermask sides share usrLayerNameSmask, and the same pairing holds for
                ' the paste, silkscreen and assembly layers below.
                Layer2 = Pantheon.usrLayerNameSmask

            Case "SOLDERMASK BOTTOM"

                Layer2 = Pantheon.usrLayerNameSmask

            Case "PASTEMASK TOP"

                Layer2 = Pantheon.usrLayerNamePmask

            Case "PASTEMASK BOTTOM"

                Layer2 = Pantheon.usrLayerNamePmask

            Case "SILKSCREEN TOP"
                Layer2 = Pantheon.usrLayerNameSilk

            Case "SILKSCREEN BOTTOM"

                Layer2 = Pantheon.usrLayerNameSilk

            Case "ASSEMBLY TOP"

                Layer2 = Pantheon.usrLayerNameAssy

            Case "ASSEMBLY BOTTOM"

                Layer2 = Pantheon.usrLayerNameAssy

            Case "COURTYARD"
                Layer2 = Pantheon.usrLayerNameCY
            Case "DOCUMENTATION"

                ' Check_ValidLayer accepts DOCUMENTATION only when this configured name is set, so
                ' imported documentation artwork gets a non-empty layer here.
                Layer2 = Pantheon.usrLayerName3D

        End Select

        Return Layer2

    End Function

    ''' <summary>
    ''' Returns True for exactly the twelve layer names that Map_XCAMLayer has a Case for, so any
    ''' artwork accepted here also gets a mapping. DOCUMENTATION is the one layer whose acceptance
    ''' depends on configuration. Every other name returns False, and the importers then return
    ''' Nothing.
    ''' </summary>
    Public Function Check_ValidLayer(ByVal Layer As String, ByVal Pantheon As PantheonOutputConfig) As Boolean
        Dim validLayer As Boolean = False
        Select Case Layer

            Case "TOP"

                validLayer = True

            Case "SILKSCREEN TOP"
                validLayer = True

            Case "SOLDERMASK TOP"

                validLayer = True

            Case "PASTEMASK TOP"


                validLayer = True

            Case "ASSEMBLY TOP"


                validLayer = True

            Case "BOTTOM"

                validLayer = True

            Case "SILKSCREEN BOTTOM"

                validLayer = True

            Case "SOLDERMASK BOTTOM"

                validLayer = True

            Case "PASTEMASK BOTTOM"

                validLayer = True

            Case "ASSEMBLY BOTTOM"

                validLayer = True

            Case "COURTYARD"

                validLayer = True

            Case "DOCUMENTATION"

                ' VB compares a string with Nothing as if it were an empty string, so the layer is
                ' accepted only when usrLayerName3D is neither Nothing nor empty.
                If Pantheon.usrLayerName3D <> Nothing Then validLayer = True

        End Select

        Return validLayer

    End Function
    ''' <summary>
    ''' Builds a PantheonPartLineCircle centred at the artwork's X and Y, with the primitive's
    ''' diameter. It returns Nothing for a Nothing artwork, for a Type other than Circle, or for a
    ''' rejected layer.
    ''' </summary>
    Public Function ImportCircleArtwork(ByVal xArtwork As XCAMArtwork, ByVal Pantheon As PantheonOutputConfig) As PantheonPartLine
        If xArtwork Is Nothing Then Return Nothing

        ' _Artwork starts as Nothing and is replaced only in the accepted branch, which gives one
        ' Nothing return for every rejection path.
        Dim _Artwork As PantheonPartLine = Nothing
        Dim nCircle As XCAMCircle
        Dim nArtwork As XCAMCircleArtwork
        Dim tCircleLine As PantheonPartLineCircle

        Select Case xArtwork.Type

            Case XCAMArtworkType.Circle

                ' These implicit narrowing casts succeed only when an artwork reporting Type
                ' Circle really is an XCAMCircleArtwork holding an XCAMCircle primitive. Otherwise
                ' an InvalidCastException is thrown.
                nArtwork = xArtwork
                nCircle = xArtwork.Primitive
                ' The layer is checked before anything is built, so rejected artwork creates no
                ' part-line objects.
                If Check_ValidLayer(nArtwork.Layer, Pantheon) Then
                    ' Create Circle
                    tCircleLine = New PantheonPartLineCircle( _
                xArtwork.Format, _
                xArtwork.ReadUnits, _
                xArtwork.StoreUnits, _
                xArtwork.ExtractUnits)

                    ' Create Center
                    tCircleLine.Center = New PantheonPoint( _
                nArtwork.X, _
                nArtwork.Y, _
                xArtwork.Format, _
                xArtwork.ReadUnits, _
                xArtwork.StoreUnits, _
                xArtwork.ExtractUnits)

                    ' Create Diameter
                    tCircleLine.Diameter = nCircle.Diameter

                    ' Set Layer
                    tCircleLine.Layer = "PLACE"
                    ' A courtyard circle keeps the fixed layer PLACE rather than usrLayerNameCY.
                    ' Every other accepted layer is mapped with isThruHole False, so TOP becomes
                    ' PAD.
                    If nArtwork.Layer <> "COURTYARD" Then
                        tCircleLine.Layer = Map_XCAMLayer(nArtwork.Layer, Pantheon, False)
                    End If
                    _Artwork = tCircleLine

                End If


        End Select

        Return _Artwork

    End Function
    ''' <summary>
    ''' Turns a line artwork into a two-ended PantheonPartLinePath. It starts at the artwork's X and
    ''' Y and ends at the primitive's EndPointX and EndPointY, and the generator expands the two
    ''' ends into vertices.
    ''' </summary>
    Public Function ImportLineArtwork(ByVal xArtwork As XCAMArtwork, ByVal Pantheon As PantheonOutputConfig) As PantheonPartLine
        If xArtwork Is Nothing Then Return Nothing

        Dim _Artwork As PantheonPartLine = Nothing
        Dim nLine As XCAMLine
        Dim nArtwork As XCAMLineArtwork
        Dim tPart As PantheonPartLinePath
        Dim xVertexes As List(Of XCAMVertex)
        Dim xVertextGen As XCAMVertexGenerator

        Select Case xArtwork.Type

            Case XCAMArtworkType.Line

                nArtwork = xArtwork
                nLine = xArtwork.Primitive

                If Check_ValidLayer(nArtwork.Layer, Pantheon) Then
                    ' Create Vertexes
                    xVertextGen = New XCAMVertexGenerator()
                    ' The same AllPoints setting is used by every vertex-based importer in this
                    ' module, so all outlines are expanded alike.
                    xVertextGen.Type = XCAMVertexType.AllPoints

                    xVertexes = xVertextGen.GenerateVertexes_Line(New XCAMPoint(nArtwork.X, nArtwork.Y), _
                        New XCAMPoint(nLine.EndPointX, nLine.EndPointY), 0.0)
                    ' Create Path
                    tPart = New PantheonPartLinePath( _
                    xArtwork.Format, _
                    xArtwork.ReadUnits, _
                    xArtwork.StoreUnits, _
                    xArtwork.ExtractUnits)

                    ' Set Layer
                    tPart.Layer = "PLACE"
                    ' As with circles, a courtyard line stays on PLACE, and every other layer goes
                    ' through Map_XCAMLayer.
                    If nArtwork.Layer <> "COURTYARD" Then
                        tPart.Layer = Map_XCAMLayer(nArtwork.Layer, Pantheon, False)
                    End If
                    ' The path's setter converts LineWidth from ReadUnits into StoreUnits.
                    tPart.LineWidth = nArtwork.LineWidth

                    ' Add(List) turns each vertex, in list order, into a PantheonPoint that uses
                    ' this path's format and units.
                    tPart.Add(xVertexes)

                    _Artwork = tPart
                End If


        End Select

        Return _Artwork

    End Function
    ''' <summary>
    ''' Expands a poly artwork into vertices, passing the generator its position, rotation, outline,
    ''' line width and fill. It then returns a PantheonPartLinePolygon for a closed outline or a
    ''' PantheonPartLinePath for an open one. Unlike circles and lines, a courtyard poly is mapped
    ''' to usrLayerNameCY rather than PLACE.
    ''' </summary>
    Public Function ImportPolyArtwork(ByVal xArtwork As XCAMArtwork, ByVal Pantheon As PantheonOutputConfig) As PantheonPartLine
        If xArtwork Is Nothing Then Return Nothing

        Dim _Artwork As PantheonPartLine = Nothing
        Dim nPoly As XCAMPoly
        Dim nArtwork As XCAMPolyArtwork
        Dim tPolygon As PantheonPartLinePolygon
        Dim xVertexes As List(Of XCAMVertex)
        Dim xVertextGen As XCAMVertexGenerator
        Dim nLine As PantheonPartLinePath

        Select Case xArtwork.Type

            Case XCAMArtworkType.Poly

                nArtwork = xArtwork
                nPoly = xArtwork.Primitive

                If Check_ValidLayer(nArtwork.Layer, Pantheon) Then
                    ' Create Vertexes
                    xVertextGen = New XCAMVertexGenerator()
                    xVertextGen.Type = XCAMVertexType.AllPoints

                    xVertexes = xVertextGen.GenerateVertexes_Poly(New XCAMPoint(nArtwork.X, nArtwork.Y), _
                                                                    nArtwork.Rotation, _
                                                                    nPoly, _
                                                                    nArtwork.LineWidth, _
                                                                    nArtwork.Filled)

                    ' A closed outline becomes a polygon, and no line width is set on it. An open
                    ' outline becomes a path that carries the artwork's line width.
                    If nPoly.Closed Then

                        ' Create Polygon
                        tPolygon = New PantheonPartLinePolygon( _
                        xArtwork.Format, _
                        xArtwork.ReadUnits, _
                        xArtwork.StoreUnits, _
                        xArtwork.ExtractUnits)

                        ' Set Layer
                        tPolygon.Layer = Map_XCAMLayer(nArtwork.Layer, Pantheon, False)
                        tPolygon.Add(xVertexes)

                        _Artwork = tPolygon
                    Else

                        nLine = New PantheonPartLinePath(xArtwork.Format,
                                                        xArtwork.ReadUnits,
                                                        xArtwork.StoreUnits,
                                                        xArtwork.ExtractUnits)

                        ' Open outlines use the same mapped layer as closed ones, so both branches
                        ' respond in the same way to configuration changes.
                        nLine.Layer = Map_XCAMLayer(nArtwork.Layer, Pantheon, False)
                        nLine.LineWidth = nArtwork.LineWidth

                        nLine.Add(xVertexes)

                        _Artwork = nLine
                    End If
                End If


        End Select

        Return _Artwork

    End Function

    ''' <summary>
    ''' Converts a square artwork into one of three outputs. A filled square becomes a
    ''' PantheonPartLineRectangle whose Length and Width are equal. An unfilled courtyard square
    ''' becomes a PantheonPartLineGraphAttribute outline. Any other unfilled square becomes a
    ''' PantheonPartLinePath with the artwork's line width.
    ''' </summary>
    Public Function ImportSquareArtwork(ByVal xArtwork As XCAMArtwork, ByVal Pantheon As PantheonOutputConfig) As PantheonPartLine
        If xArtwork Is Nothing Then Return Nothing

        Dim _Artwork As PantheonPartLine = Nothing
        Dim nSquare As XCAMSquare
        Dim nArtwork As XCAMSquareArtwork
        Dim tPart As PantheonPartLineRectangle
        Dim tPart2 As PantheonPartLineGraphAttribute
        Dim xVertexes As List(Of XCAMVertex)
        Dim xVertextGen As XCAMVertexGenerator
        Dim nLine As PantheonPartLinePath

        Select Case xArtwork.Type

            Case XCAMArtworkType.Square

                nArtwork = xArtwork
                nSquare = xArtwork.Primitive

                If Check_ValidLayer(nArtwork.Layer, Pantheon) Then
                    ' A filled square is kept as centre, size and rotation, so its corner style,
                    ' corner length and corner switch are not used in this branch.
                    If nArtwork.Filled = True Then

                        tPart = New PantheonPartLineRectangle( _
                        xArtwork.Format, _
                        xArtwork.ReadUnits, _
                        xArtwork.StoreUnits, _
                        xArtwork.ExtractUnits)

                        ' Set Layer
                        tPart.Layer = Map_XCAMLayer(nArtwork.Layer, Pantheon, False)

                        tPart.Center = New PantheonPoint( _
                        nArtwork.X, _
                        nArtwork.Y, _
                        xArtwork.Format, _
                        xArtwork.ReadUnits, _
                        xArtwork.StoreUnits, _
                        xArtwork.ExtractUnits)
                        ' Example: a square of Size 2 at (5, 5) with rotation 45 gives a rectangle
                        ' centred at (5, 5) with Length 2, Width 2 and Rotation 45.
                        tPart.Length = nSquare.Size
                        tPart.Width = nSquare.Size
                        tPart.Rotation = nArtwork.Rotation
                        _Artwork = tPart
                    Else
                        ' Create Vertexes
                        xVertextGen = New XCAMVertexGenerator()
                        xVertextGen.Type = XCAMVertexType.AllPoints


                        ' The outline vertices come from the centre, the rotation, Size used for
                        ' both sides, and the primitive's corner settings, so shaped corners
                        ' survive only in unfilled output.
                        xVertexes = xVertextGen.GenerateVertexes_4SidedShape( _
                            New XCAMPoint(nArtwork.X, nArtwork.Y), _
                                                                    nArtwork.Rotation, _
                                                                    nSquare.Size, _
                                                                    nSquare.Size, _
                                                                    nSquare.CornerStyle, _
                                                                    nSquare.CornerLength, _
                                                                    nSquare.CornerSwitch)

                        ' Create Path
                        If nArtwork.Layer = "COURTYARD" Then

                            ' Create Attribute
                            tPart2 = New PantheonPartLineGraphAttribute( _
                            xArtwork.Format, _
                            xArtwork.ReadUnits, _
                            xArtwork.StoreUnits, _
                            xArtwork.ExtractUnits)
                            ' Set Layer
                            tPart2.Layer = Map_XCAMLayer(nArtwork.Layer, Pantheon, False)
                            ' The courtyard outline is written as a graph attribute on
                            ' usrLayerNameCY with no value and no line width, rather than as a
                            ' drawn path.
                            tPart2.Value = Nothing
                            ' Add Points
                            tPart2.Add(xVertexes)

                            _Artwork = tPart2
                        Else

                            nLine = New PantheonPartLinePath( _
                            xArtwork.Format, _
                            xArtwork.ReadUnits, _
                            xArtwork.StoreUnits, _
                            xArtwork.ExtractUnits)

                            ' Set Layer
                            nLine.Layer = Map_XCAMLayer(nArtwork.Layer, Pantheon, False)
                            ' Other unfilled squares are drawn as a path whose width comes from
                            ' the artwork and is converted to storage units by the setter.
                            nLine.LineWidth = nArtwork.LineWidth

                            nLine.Add(xVertexes)
                            _Artwork = nLine
                        End If
                    End If
                End If
        End Select
        Return _Artwork
    End Function

    ''' <summary>
    ''' Makes the same three-way choice as ImportSquareArtwork: a filled rectangle, a courtyard
    ''' graph attribute, or a path. The difference is that Length and Width come separately from the
    ''' rectangle primitive instead of one Size.
    ''' </summary>
    Public Function ImportRectangleArtwork(ByVal xArtwork As XCAMArtwork, ByVal Pantheon As PantheonOutputConfig) As PantheonPartLine
        If xArtwork Is Nothing Then Return Nothing

        Dim _Artwork As PantheonPartLine = Nothing
        Dim nRect As XCAMRectangle
        Dim nArtwork As XCAMRectangleArtwork
        Dim tPart As PantheonPartLineRectangle
        Dim tPart2 As PantheonPartLineGraphAttribute
        Dim xVertexes As List(Of XCAMVertex)
        Dim xVertextGen As XCAMVertexGenerator
        Dim nLine As PantheonPartLinePath

        Select Case xArtwork.Type

            Case XCAMArtworkType.Rectangle

                nArtwork = xArtwork
                nRect = xArtwork.Primitive

                If Check_ValidLayer(nArtwork.Layer, Pantheon) Then
                    If nArtwork.Filled = True Then

                        tPart = New PantheonPartLineRectangle( _
                        xArtwork.Format, _
                        xArtwork.ReadUnits, _
                        xArtwork.StoreUnits, _
                        xArtwork.ExtractUnits)

                        ' Set Layer
                        tPart.Layer = Map_XCAMLayer(nArtwork.Layer, Pantheon, False)

                        tPart.Center = New PantheonPoint( _
                        nArtwork.X, _
                        nArtwork.Y, _
                        xArtwork.Format, _
                        xArtwork.ReadUnits, _
                        xArtwork.StoreUnits, _
                        xArtwork.ExtractUnits)
                        ' Example: a filled rectangle with Length 3, Width 1 and rotation 90 keeps
                        ' Length 3 and Width 1. The rotation is passed along separately and is not
                        ' applied to the sizes.
                        tPart.Length = nRect.Length
                        tPart.Width = nRect.Width
                        tPart.Rotation = nArtwork.Rotation
                        _Artwork = tPart
                    Else
                        ' Create Vertexes
                        xVertextGen = New XCAMVertexGenerator()
                        xVertextGen.Type = XCAMVertexType.AllPoints


                        ' Unfilled outlines get the rectangle's Length, Width and corner settings,
                        ' in the same argument order the square importer uses.
                        xVertexes = xVertextGen.GenerateVertexes_4SidedShape( _
                            New XCAMPoint(nArtwork.X, nArtwork.Y), _
                                                                    nArtwork.Rotation, _
                                                                    nRect.Length, _
                                                                    nRect.Width, _
                                                                    nRect.CornerStyle, _
                                                                    nRect.CornerLength, _
                                                                    nRect.CornerSwitch)

                        ' Create Path
                        If nArtwork.Layer = "COURTYARD" Then

                            ' Create Attribute
                            tPart2 = New PantheonPartLineGraphAttribute( _
                            xArtwork.Format, _
                            xArtwork.ReadUnits, _
                            xArtwork.StoreUnits, _
                            xArtwork.ExtractUnits)
                            ' Set Layer
                            tPart2.Layer = Map_XCAMLayer(nArtwork.Layer, Pantheon, False)
                            ' As in the square importer, an unfilled courtyard rectangle becomes a
                            ' graph attribute with no value and no line width.
                            tPart2.Value = Nothing
                            ' Add Points
                            tPart2.Add(xVertexes)

                            _Artwork = tPart2
                        Else

                            nLine = New PantheonPartLinePath( _
                            xArtwork.Format, _
                            xArtwork.ReadUnits, _
                            xArtwork.StoreUnits, _
                            xArtwork.ExtractUnits)

                            ' Set Layer
                            nLine.Layer = Map_XCAMLayer(nArtwork.Layer, Pantheon, False)
                            ' Non-courtyard outlines carry the artwork's line width, converted by
                            ' the path's setter.
                            nLine.LineWidth = nArtwork.LineWidth

                            nLine.Add(xVertexes)
                            _Artwork = nLine
                        End If
                    End If
                End If
        End Select
        Return _Artwork
    End Function

    ''' <summary>
    ''' Creates a PantheonPartLineText only for text whose source is the reference designator or a
    ''' literal value. Any other source, or an empty value, yields Nothing. This importer does not
    ''' call Check_ValidLayer, so text on any layer is converted, and a layer without a
    ''' Map_XCAMLayer case leaves Layer as Nothing.
    ''' </summary>
    Public Function ImportTextArtwork(ByVal xArtwork As XCAMArtwork, ByVal Pantheon As PantheonOutputConfig) As PantheonPartLine
        If xArtwork Is Nothing Then Return Nothing

        Dim _Artwork As PantheonPartLine = Nothing
        Dim tValue As String
        Dim nText As XCAMText
        Dim nArtwork As XCAMTextArtwork
        Dim tPart As PantheonPartLineText

        Select Case xArtwork.Type

            Case XCAMArtworkType.Text

                nArtwork = xArtwork
                nText = xArtwork.Primitive

                ' Create Text
                tValue = Nothing

                Select Case nText.Source
                    Case XCAMTextSource.RefDes
                        ' Reference-designator text is written as the fixed token ^$ref, so every
                        ' such text line carries the same value rather than a resolved designator.
                        tValue = "^$ref"
                    Case XCAMTextSource.Value
                        tValue = nText.Value
                End Select

                ' Comparing a string with Nothing treats an empty value like Nothing, so empty
                ' literal text produces no part line.
                If tValue <> Nothing Then
                    tPart = New PantheonPartLineText( _
                        xArtwork.Format, _
                        xArtwork.ReadUnits, _
                        xArtwork.StoreUnits, _
                        xArtwork.ExtractUnits)

                    ' Set String Value
                    tPart.Value = tValue

                    ' Set Layer
                    tPart.Layer = Map_XCAMLayer(nArtwork.Layer, Pantheon, False)
                    ' Position, size and rotation are all taken from the artwork rather than from
                    ' the text primitive.
                    tPart.X = nArtwork.X
                    tPart.Y = nArtwork.Y
                    tPart.Height = nArtwork.Height
                    tPart.Width = nArtwork.Width
                    tPart.Rotation = nArtwork.Rotation
                    _Artwork = tPart

                End If
        End Select

        Return _Artwork

    End Function
    ''' <summary>
    ''' Returns the lower-case unit keyword for five supported Units values. Any other value returns
    ''' Nothing, so callers must handle a missing keyword.
    ''' </summary>
    Public Function ConvertUnitsToPantheonString(ByVal tUnits As Units) As String
        Dim str As String = Nothing
        Select Case tUnits
            Case Units.Millimeters
                str = "millimeters"
            Case Units.Inches
                str = "inches"
            Case Units.mils
                str = "mils"
            Case Units.Centimeters
                str = "centimeters"
            Case Units.microns
                str = "microns"
            Case Else
                str = Nothing
        End Select
        Return str
    End Function
End Module
