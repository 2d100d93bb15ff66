' Converts an XCAM land pattern and its padstacks into Pantheon part descriptions, then writes
' them out as nested text blocks delimited by braces. PantheonPartDatabase.Import first applies
' ReducePadstackRotations to the land pattern. PantheonPartObjects then builds one pin-type
' PantheonPart per padstack, followed by one component-type PantheonPart for the land pattern
' itself. Each padstack part with pads is also wrapped in its own PantheonPartFile and appended to
' the caller's Padstacks list, so the same part object can be reached from two places. Writing
' runs top-down through Write methods that share a ByRef indent counter, each raising it for its
' body and lowering it again before returning.
Imports System.IO
Imports PrilaRo
Imports Geometry
Imports XCAMDLL
Imports ConfigDLL
Imports IPC7x51PadstackClass

''' <summary>
''' One Pantheon part, either a pin built from a padstack or a component built from a land pattern,
''' holding an ordered list of output lines that Write emits in insertion order.
''' </summary>
Public Class PantheonPart
    Inherits PCBAtom

#Region "Variables, Properties, Constructors"
    Private _Name As String
    Private _PartType As PantheonPartType
    Private _PartUnits As Units
    ''' <summary>
    ''' Created lazily by Add and stays Nothing until the first line is added; Write then emits an
    ''' empty brace block.
    ''' </summary>
    Private _PartLines As List(Of PantheonPartLine)
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property
    Public Property PartType() As PantheonPartType
        Get
            Return _PartType
        End Get
        Set(ByVal Value As PantheonPartType)
            _PartType = Value
        End Set
    End Property
    Public Property PartUnits() As Units
        Get
            Return _PartUnits
        End Get
        Set(ByVal Value As Units)
            _PartUnits = Value
        End Set
    End Property
    Public Property PartLines() As List(Of PantheonPartLine)
        Get
            Return _PartLines
        End Get
        Set(ByVal Value As List(Of PantheonPartLine))
            _PartLines = Value
        End Set
    End Property

    ''' <summary>
    ''' Appends in call order, and that order is the order lines appear in the written part, so the
    ''' sequence of Add calls in each Import matters.
    ''' </summary>
    Public Sub Add(ByVal PartLine As PantheonPartLine)
        If Me.PartLines Is Nothing Then
            Me.PartLines = New List(Of PantheonPartLine)
        End If
        Me.PartLines.Add(PartLine)
    End Sub
#End Region 'Variables, Properties, Constructors

#Region "Functions - Private"
    ''' <summary>
    ''' Collects the rectangle, square, circle, line and poly artworks whose Layer equals the given
    ''' layer name, keeping their order; holes, text and other types are skipped. Returns Nothing
    ''' rather than an empty list when the input is Nothing or nothing matches, which is exactly
    ''' what Import tests for.
    ''' </summary>
    Private Function Find_AssociatedCopper(ByVal xAssociatedCopper As List(Of XCAMArtwork), _
                                           ByVal Layer As String) As List(Of XCAMArtwork)
        Find_AssociatedCopper = Nothing

        If xAssociatedCopper IsNot Nothing Then
            For Each xArtwork As XCAMArtwork In xAssociatedCopper
                ' Each branch casts to its concrete class only to read Layer; the element added is
                ' the original artwork reference, so later removals from the source list by
                ' reference still find it.
                Select Case xArtwork.Type
                    Case XCAMArtworkType.Rectangle
                        Dim xRectangle As XCAMRectangleArtwork = DirectCast(xArtwork, XCAMRectangleArtwork)
                        If xRectangle.Layer = Layer Then
                            If Find_AssociatedCopper Is Nothing Then
                                Find_AssociatedCopper = New List(Of XCAMArtwork)
                            End If
                            Find_AssociatedCopper.Add(xArtwork)
                        End If
                    Case XCAMArtworkType.Square
                        Dim xSquare As XCAMSquareArtwork = DirectCast(xArtwork, XCAMSquareArtwork)
                        If xSquare.Layer = Layer Then
                            If Find_AssociatedCopper Is Nothing Then
                                Find_AssociatedCopper = New List(Of XCAMArtwork)
                            End If
                            Find_AssociatedCopper.Add(xArtwork)
                        End If
                    Case XCAMArtworkType.Circle
                        Dim xCircle As XCAMCircleArtwork = DirectCast(xArtwork, XCAMCircleArtwork)
                        If xCircle.Layer = Layer Then
                            If Find_AssociatedCopper Is Nothing Then
                                Find_AssociatedCopper = New List(Of XCAMArtwork)
                            End If
                            Find_AssociatedCopper.Add(xArtwork)
                        End If
                    Case XCAMArtworkType.Line
                        Dim xLine As XCAMLineArtwork = DirectCast(xArtwork, XCAMLineArtwork)
                        If xLine.Layer = Layer Then
                            If Find_AssociatedCopper Is Nothing Then
                                Find_AssociatedCopper = New List(Of XCAMArtwork)
                            End If
                            Find_AssociatedCopper.Add(xArtwork)
                        End If
                    Case XCAMArtworkType.Poly
                        Dim xPoly As XCAMPolyArtwork = DirectCast(xArtwork, XCAMPolyArtwork)
                        If xPoly.Layer = Layer Then
                            If Find_AssociatedCopper Is Nothing Then
                                Find_AssociatedCopper = New List(Of XCAMArtwork)
                            End If
                            Find_AssociatedCopper.Add(xArtwork)
                        End If
                End Select
            Next
        End If
    End Function
    ''' <summary>
    ''' Converts the five shape kinds through PantheonFunctions and appends each result that is not
    ''' Nothing. Text is left to ImportTextArtworks, so all graphic lines are added before any text
    ''' line.
    ''' </summary>
    Private Sub ImportGraphicArtworks(ByVal xArtworks As XCAMArtworks, ByVal Pantheon As PantheonOutputConfig)
        If xArtworks IsNot Nothing Then
            If xArtworks.Artworks IsNot Nothing Then
                Dim Line As PantheonPartLine
                For Each xArtwork As XCAMArtwork In xArtworks.Artworks
                    Select Case xArtwork.Type
                        Case XCAMArtworkType.Circle
                            Line = PantheonFunctions.ImportCircleArtwork(xArtwork, Pantheon)
                            If Line IsNot Nothing Then
                                Me.Add(Line)
                            End If
                        Case XCAMArtworkType.Line
                            Line = PantheonFunctions.ImportLineArtwork(xArtwork, Pantheon)
                            If Line IsNot Nothing Then
                                Me.Add(Line)
                            End If
                        Case XCAMArtworkType.Poly
                            Line = PantheonFunctions.ImportPolyArtwork(xArtwork, Pantheon)
                            If Line IsNot Nothing Then
                                Me.Add(Line)
                            End If
                        Case XCAMArtworkType.Rectangle
                            Line = PantheonFunctions.ImportRectangleArtwork(xArtwork, Pantheon)
                            If Line IsNot Nothing Then
                                Me.Add(Line)
                            End If
                        Case XCAMArtworkType.Square
                            Line = PantheonFunctions.ImportSquareArtwork(xArtwork, Pantheon)
                            If Line IsNot Nothing Then
                                Me.Add(Line)
                            End If
                    End Select
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only Text artworks are converted. The DirectCast raises InvalidCastException if the
    ''' converter returns a line of another class, while a Nothing result passes through and is
    ''' skipped.
    ''' </summary>
    Private Sub ImportTextArtworks(ByVal xArtworks As XCAMArtworks, ByVal Pantheon As PantheonOutputConfig)
        If xArtworks IsNot Nothing Then
            If xArtworks.Artworks IsNot Nothing Then
                Dim PLT As PantheonPartLineText
                For Each xArtwork As XCAMArtwork In xArtworks.Artworks
                    Select Case xArtwork.Type
                        Case XCAMArtworkType.Text
                            PLT = DirectCast(PantheonFunctions.ImportTextArtwork(xArtwork, Pantheon), PantheonPartLineText)
                            If PLT IsNot Nothing Then
                                Me.Add(PLT)
                            End If
                    End Select
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the first Hole in list order, or Nothing for a Nothing list, an empty list, or a
    ''' list without holes. Only this first hole feeds the drill size, even when several are
    ''' present.
    ''' </summary>
    Private Function Find_FirstHole(ByVal xAssociatedCopper As List(Of XCAMArtwork)) As XCAMHole
        Find_FirstHole = Nothing

        If xAssociatedCopper IsNot Nothing Then
            Dim Done As Boolean
            Dim i As Integer = 0

            Done = False
            ' Done stops the scan once a hole is found, and i guards the end of the list.
            Do Until i >= xAssociatedCopper.Count Or Done = True
                Select Case xAssociatedCopper(i).Type
                    Case XCAMArtworkType.Hole
                        Find_FirstHole = DirectCast(xAssociatedCopper(i), XCAMHole)
                        Done = True
                End Select
                i += 1
            Loop
        End If
    End Function
    ''' <summary>
    ''' Removes every Hole in place, and i only advances past items that are not holes, because a
    ''' removal shifts the next item into position i. For example, [Hole, Rect, Hole] becomes [Rect,
    ''' Hole] with i=0; i moves to 1 past Rect, the second hole is removed to leave [Rect], and the
    ''' loop ends. ByRef lets it set the caller's variable to Nothing when the list empties, so
    ''' later Is Nothing checks treat a list of only holes as no copper.
    ''' </summary>
    Private Sub Delete_Holes(ByRef xAssociatedCopper As List(Of XCAMArtwork))
        If xAssociatedCopper IsNot Nothing Then
            Dim i As Integer = 0

            Do Until xAssociatedCopper Is Nothing OrElse i >= xAssociatedCopper.Count
                Select Case xAssociatedCopper(i).Type
                    Case XCAMArtworkType.Hole
                        xAssociatedCopper.Remove(xAssociatedCopper(i))
                        If xAssociatedCopper.Count = 0 Then
                            xAssociatedCopper = Nothing
                        End If
                    Case Else
                        i += 1
                End Select
            Loop
        End If
    End Sub
#End Region 'Functions - Private

#Region "Functions - Public"
    ''' <summary>
    ''' Builds a pin part from a padstack. A hole in the associated copper decides between a surface
    ''' attribute and the drill-size plus through-hole attributes, and also sets the ThruHole flag
    ''' passed to every layer mapping. Each valid pad then yields shapes converted from copper on
    ''' its layer, or failing that a shape derived from its own primitive. Copper left unmatched is
    ''' converted at the end, and matched artworks are removed from the caller's xAssociatedCopper
    ''' list object.
    ''' </summary>
    Public Sub Import(ByVal xPadstack As XCAMPadstack, ByRef Padstacks As List(Of PantheonPartFile), _
                      ByVal xAssociatedCopper As List(Of XCAMArtwork), ByVal Pantheon As PantheonOutputConfig)
        Dim Attribute As PantheonPartLineAttribute = Nothing
        Dim ThruHole As Boolean = False

        'Set the Name
        Me.Name = xPadstack.Username

        'Set the type of Part being initialized ('component' or 'pin')
        Me.PartType = PantheonPartType.Pin

        'Set the Part Units
        Me.PartUnits = xPadstack.StoreUnits

        'Write out the Surface and Drill Size attributes
        Dim xHole As XCAMHole = Me.Find_FirstHole(xAssociatedCopper)
        ' With no hole the terminal is surface type, and the attribute carries only a name with no
        ' value or parameter.
        If xHole Is Nothing Then
            Attribute = New PantheonPartLineAttribute(xPadstack.Format, xPadstack.ReadUnits, xPadstack.StoreUnits, xPadstack.ExtractUnits)
            Attribute.Name = "TERMINAL_SURFACE_DEFINITION"
            Attribute.Value = Nothing
            Attribute.Param = PantheonParamType.None
            Me.Add(Attribute)
        Else
            ' Drill size is filled in only for a circular hole primitive, as its diameter; any
            ' other primitive leaves ActualValue unset, but the attribute is still added.
            Attribute = New PantheonPartLineAttribute(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
            Attribute.Name = "TERMINAL_DRILL_SIZE"
            Attribute.Value = Nothing
            Attribute.Param = PantheonParamType.Coord
            If xHole.Primitive IsNot Nothing Then
                Select Case xHole.Primitive.Type
                    Case XCAMPrimitiveType.Circle
                        Dim xCircle As XCAMCircle = DirectCast(xHole.Primitive, XCAMCircle)
                        Attribute.ActualValue = CStr(xCircle.Diameter)
                    Case Else
                        'Do Nothing
                End Select
            End If
            Me.Add(Attribute)

            ' The through-hole marker follows the drill size. After it, the holes are stripped
            ' from the copper list, which becomes Nothing if it held only holes.
            Attribute = New PantheonPartLineAttribute(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
            Attribute.Name = "TERMINAL_THRUHOLE_DEFINITION"
            Attribute.Value = Nothing
            Attribute.Param = PantheonParamType.None
            Attribute.ActualValue = Nothing
            Me.Add(Attribute)

            'Delete any holes in the AssociatedCopper list
            Me.Delete_Holes(xAssociatedCopper)

            'Set the flag indicating that this is a through-hole Padstack
            ThruHole = True
        End If

        ' When the padstack has no pads, nothing is added for pads or leftover copper and no
        ' padstack file is created, so the part holds only the terminal attributes.
        If xPadstack.Pads IsNot Nothing Then
            Dim xAC As List(Of XCAMArtwork)
            Dim xRectangle As XCAMRectangle
            Dim PLP As PantheonPartLinePath
            Dim PLPo As PantheonPartLinePolygon
            Dim xVertex As List(Of XCAMVertex)
            Dim xVertexGen As XCAMVertexGenerator
            Dim PLR As PantheonPartLineRectangle
            Dim xSquare As XCAMSquare
            Dim PLC As PantheonPartLineCircle
            Dim xCircle As XCAMCircle
            ' Pads on layers that Check_ValidLayer rejects produce nothing, and copper on those
            ' layers is not consumed here, so it falls through to the leftover loop below.
            For Each xPad As XCAMPad In xPadstack.Pads
                'Make sure the Pad's Layer is Valid
                If PantheonFunctions.Check_ValidLayer(xPad.Layer, Pantheon) Then
                    'Find the Pad's Associated Artworks (if any)
                    xAC = Me.Find_AssociatedCopper(xAssociatedCopper, xPad.Layer)
                    ' Copper on the pad's layer takes precedence: whenever any exists, the pad's
                    ' primitive is ignored for that pad.
                    If xAC Is Nothing Then
                        'No Associated Artworks were found
                        If xPad.Primitive IsNot Nothing Then
                            ' Primitives other than rectangle, square or circle add nothing for
                            ' the pad.
                            Select Case xPad.Primitive.Type
                                Case XCAMPrimitiveType.Rectangle
                                    xRectangle = DirectCast(xPad.Primitive, XCAMRectangle)
                                    If xRectangle.CornerStyle = XCAMCornerStyle.Chamfer Then
                                        ' When the chamfer length equals exactly half the width (a
                                        ' floating-point equality), the shape becomes one path
                                        ' stroked at width W whose end points sit W/2 in from each
                                        ' end. With L=2 and W=0.6 the vertices are (-0.7,0) and
                                        ' (0.7,0). This path is centred on the origin, while the
                                        ' polygon branch uses the pad position and rotation.
                                        If xRectangle.CornerLength = xRectangle.Width / 2 Then
                                            PLP = New PantheonPartLinePath(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                                            PLP.Layer = PantheonFunctions.Map_XCAMLayer(xPad.Layer, Pantheon, ThruHole)
                                            PLP.LineWidth = xRectangle.Width
                                            PLP.Add(New XCAMVertex(-xRectangle.Length / 2 + xRectangle.Width / 2, 0))
                                            PLP.Add(New XCAMVertex(xRectangle.Length / 2 - xRectangle.Width / 2, 0))
                                            Me.Add(PLP)
                                        Else
                                            ' Any other chamfer length is expanded into an
                                            ' explicit vertex list around the pad's X, Y and
                                            ' rotation. The polygon takes the pad's own format and
                                            ' units rather than the part's.
                                            xVertexGen = New XCAMVertexGenerator
                                            xVertexGen.Type = XCAMVertexType.AllPoints
                                            ' Type is set just before generation and decides
                                            ' how the generator builds the vertices.
                                            xVertex = xVertexGen.GenerateVertexes_4SidedShape(New XCAMPoint(xPad.X, xPad.Y), _
                                                xPad.Rotation, xRectangle.Length, xRectangle.Width, xRectangle.CornerStyle, _
                                                xRectangle.CornerLength, xRectangle.CornerSwitch)
                                            PLPo = New PantheonPartLinePolygon(xPad.Format, xPad.ReadUnits, xPad.StoreUnits, xPad.ExtractUnits)
                                            PLPo.Layer = PantheonFunctions.Map_XCAMLayer(xPad.Layer, Pantheon, ThruHole)
                                            PLPo.Add(xVertex)
                                            Me.Add(PLPo)
                                        End If
                                    Else
                                        ' For any corner style other than chamfer, the rectangle
                                        ' is written with only its layer, length and width set.
                                        PLR = New PantheonPartLineRectangle(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                                        PLR.Layer = PantheonFunctions.Map_XCAMLayer(xPad.Layer, Pantheon, ThruHole)
                                        PLR.Length = xRectangle.Length
                                        PLR.Width = xRectangle.Width
                                        Me.Add(PLR)
                                    End If
                                Case XCAMPrimitiveType.Square
                                    xSquare = DirectCast(xPad.Primitive, XCAMSquare)
                                    If xSquare.CornerStyle = XCAMCornerStyle.Chamfer Then
                                        ' Same rule as the rectangle, with length and width both
                                        ' equal to Size, so the test is a chamfer of half the
                                        ' side.
                                        If xSquare.CornerLength = xSquare.Size / 2 Then
                                            PLP = New PantheonPartLinePath(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                                            PLP.Layer = PantheonFunctions.Map_XCAMLayer(xPad.Layer, Pantheon, ThruHole)
                                            PLP.LineWidth = xSquare.Size
                                            ' Length and width are both Size, so the ends
                                            ' meet at the centre and the stroke spans Size.
                                            PLP.Add(New XCAMVertex(0, 0))
                                            PLP.Add(New XCAMVertex(0, 0))
                                            Me.Add(PLP)
                                        Else
                                            ' Other chamfer lengths go through the vertex
                                            ' generator with Size used for both sides.
                                            xVertexGen = New XCAMVertexGenerator
                                            xVertexGen.Type = XCAMVertexType.AllPoints
                                            xVertex = xVertexGen.GenerateVertexes_4SidedShape(New XCAMPoint(xPad.X, xPad.Y), _
                                                xPad.Rotation, xSquare.Size, xSquare.Size, xSquare.CornerStyle, xSquare.CornerLength, _
                                                xSquare.CornerSwitch)
                                            PLPo = New PantheonPartLinePolygon(xPad.Format, xPad.ReadUnits, xPad.StoreUnits, xPad.ExtractUnits)
                                            PLPo.Layer = PantheonFunctions.Map_XCAMLayer(xPad.Layer, Pantheon, ThruHole)
                                            PLPo.Add(xVertex)
                                            Me.Add(PLPo)
                                        End If
                                    Else
                                        ' A square without chamfers is written as a rectangle
                                        ' whose length and width are both Size.
                                        PLR = New PantheonPartLineRectangle(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                                        PLR.Layer = PantheonFunctions.Map_XCAMLayer(xPad.Layer, Pantheon, ThruHole)
                                        PLR.Length = xSquare.Size
                                        PLR.Width = xSquare.Size
                                        Me.Add(PLR)
                                    End If
                                Case XCAMPrimitiveType.Circle
                                    xCircle = DirectCast(xPad.Primitive, XCAMCircle)
                                    ' Circles take the pad's X and Y as their centre and the
                                    ' diameter straight from the primitive.
                                    PLC = New PantheonPartLineCircle(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                                    PLC.Layer = PantheonFunctions.Map_XCAMLayer(xPad.Layer, Pantheon, ThruHole)
                                    PLC.Center = New PantheonPoint(xPad.X, xPad.Y, Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                                    PLC.Diameter = xCircle.Diameter
                                    Me.Add(PLC)
                            End Select
                        End If
                    Else
                        'Associated Artworks were found
                        For Each xArtwork As XCAMArtwork In xAC
                            ' Only poly, rectangle and square artworks are converted; a circle or
                            ' line on the pad's layer leaves Line as Nothing and adds no output.
                            Dim Line As PantheonPartLine = Nothing
                            Select Case xArtwork.Type
                                Case XCAMArtworkType.Poly
                                    Line = PantheonFunctions.ImportPolyArtwork(xArtwork, Pantheon)
                                Case XCAMArtworkType.Rectangle
                                    Line = PantheonFunctions.ImportRectangleArtwork(xArtwork, Pantheon)
                                Case XCAMArtworkType.Square
                                    Line = PantheonFunctions.ImportSquareArtwork(xArtwork, Pantheon)
                            End Select
                            If Line IsNot Nothing Then
                                Me.Add(Line)
                            End If
                            ' Each matched artwork is removed from the copper list by reference,
                            ' whether or not it produced a line, so neither a later pad on the
                            ' same layer nor the leftover loop converts it again. xAC is a
                            ' separate list, so removing from xAssociatedCopper does not disturb
                            ' this loop.
                            xAssociatedCopper.Remove(xArtwork)
                        Next
                    End If
                End If
            Next
            ' Copper that no valid pad consumed, such as copper on a layer without a pad or on a
            ' rejected layer, is appended after all pad shapes, again converting only poly,
            ' rectangle and square.
            If xAssociatedCopper IsNot Nothing Then
                If xAssociatedCopper.Count <> 0 Then
                    For Each xArtwork As XCAMArtwork In xAssociatedCopper
                        Dim Line As PantheonPartLine = Nothing
                        Select Case xArtwork.Type
                            Case XCAMArtworkType.Poly
                                Line = PantheonFunctions.ImportPolyArtwork(xArtwork, Pantheon)
                            Case XCAMArtworkType.Rectangle
                                Line = PantheonFunctions.ImportRectangleArtwork(xArtwork, Pantheon)
                            Case XCAMArtworkType.Square
                                Line = PantheonFunctions.ImportSquareArtwork(xArtwork, Pantheon)
                        End Select
                        If Line IsNot Nothing Then
                            Me.Add(Line)
                        End If
                    Next
                End If
            End If
            ' This same part object is wrapped in a new file and database, so it ends up both in
            ' that file and in the caller's PantheonPartObjects. The file takes the padstack's
            ' Username as its name.
            If Padstacks IsNot Nothing Then
                Dim PPF As New PantheonPartFile(Pantheon, Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                PPF.Name = xPadstack.Username
                Dim PPD As New PantheonPartDatabase(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                PPF.PartDatabase = PPD
                Dim PPO As New PantheonPartObjects(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                PPO.Add(Me)
                PPF.PartDatabase.PartObjects = PPO
                Padstacks.Add(PPF)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the component part. Lines are appended in a fixed order that Write reproduces:
    ''' default padstack, layout type and surface, height, one line per pin, then graphic artworks
    ''' and finally text.
    ''' </summary>
    Public Sub Import(ByVal xLandPattern As XCAMLandPattern, ByVal Pantheon As PantheonOutputConfig)
        'Set the Name
        Me.Name = xLandPattern.Name

        'Set the type of Part being initialized ('component' or 'pin')
        Me.PartType = PantheonPartType.Component

        'Set the Part Units
        Me.PartUnits = xLandPattern.StoreUnits

        'Set the Default Padstack
        Dim Attribute As PantheonPartLineAttribute
        ' The default padstack line appears only when the pin collection names one, and it is
        ' written by Username.
        If xLandPattern.Pins IsNot Nothing Then
            If xLandPattern.Pins.DefaultPadstack IsNot Nothing Then
                Attribute = New PantheonPartLineAttribute(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                Attribute.Name = "COMPONENT_DEFAULT_PADSTACK"
                Attribute.Value = xLandPattern.Pins.DefaultPadstack.Username
                Me.Add(Attribute)
            End If
        End If

        'Set the Layout Type
        Attribute = New PantheonPartLineAttribute(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
        ' Layout type and layout surface are the same constant values for every component.
        Attribute.Name = "COMPONENT_LAYOUT_TYPE"
        Attribute.Value = "SURFACE"
        Me.Add(Attribute)

        'Set the Layout Surface
        Attribute = New PantheonPartLineAttribute(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
        Attribute.Name = "COMPONENT_LAYOUT_SURFACE"
        Attribute.Value = "BOTH"
        Me.Add(Attribute)

        'Set the Height
        Attribute = New PantheonPartLineAttribute(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
        Attribute.Name = "COMPONENT_HEIGHT"
        Attribute.Value = CStr(xLandPattern.Height)
        ' Millimetre heights get an "mm" suffix, while inches and any other unit get none; for
        ' example, a height of 1.5 in millimetres becomes "1.5mm". CStr formats the number with
        ' the current culture.
        Select Case Me.PartUnits
            Case Units.Millimeters
                Attribute.Value &= "mm"
            Case Units.Inches
                'do Nothing
        End Select
        Me.Add(Attribute)

        'Populate the Pins
        If xLandPattern.Pins IsNot Nothing Then
            If xLandPattern.Pins.Pins IsNot Nothing Then
                Dim PLPi As PantheonPartLinePin
                For Each xPin As XCAMPin In xLandPattern.Pins.Pins
                    PLPi = New PantheonPartLinePin(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                    PLPi.Name = xPin.Name
                    ' A pin with no padstack, or whose padstack has no Username, keeps the pin
                    ' line's default Padstack value.
                    If xPin.Padstack IsNot Nothing Then
                        If xPin.Padstack.Username IsNot Nothing Then
                            PLPi.Padstack = xPin.Padstack.Username
                        End If
                    End If
                    PLPi.X = xPin.X
                    PLPi.Y = xPin.Y
                    PLPi.Rotation = xPin.Rotation
                    Me.Add(PLPi)
                Next
            End If
        End If

        'Populate the Artworks
        If xLandPattern.Artworks IsNot Nothing Then
            ' Graphics are imported before text, so every text line follows all graphic lines.
            Me.ImportGraphicArtworks(xLandPattern.Artworks, Pantheon)
            Me.ImportTextArtworks(xLandPattern.Artworks, Pantheon)
        End If
    End Sub

    Public Sub Write(ByVal PartFile As StreamWriter, ByRef Indent As Integer)
        Call PantheonFunctions.IndentAscii(PartFile, Indent)
        PartFile.Write("Part(" & Chr(34) & Me.Name & Chr(34))
        ' PartType None writes no type tag, and the Select handles only component and pin.
        If Me.PartType <> PantheonPartType.None Then
            Select Case Me.PartType
                Case PantheonPartType.Component
                    PartFile.Write(", @component")
                Case PantheonPartType.Pin
                    PartFile.Write(", @pin")
            End Select
        End If
        ' Units.None omits the units tag; any other value is turned into its token by
        ' ConvertUnitsToPantheonString.
        If Me.PartUnits <> Units.None Then
            PartFile.Write(", @" & PantheonFunctions.ConvertUnitsToPantheonString(Me.PartUnits))
        End If
        PartFile.WriteLine(")")

        Indent += 2
        Call PantheonFunctions.IndentAscii(PartFile, Indent)
        PartFile.WriteLine("{")
        If Me.PartLines IsNot Nothing Then
            Indent += 2
            For Each Line As PantheonPartLine In Me.PartLines
                Line.Write(PartFile, Indent)
            Next
            Indent -= 2
        End If
        Call PantheonFunctions.IndentAscii(PartFile, Indent)
        PartFile.WriteLine("}")
        Indent -= 2
    End Sub

    ''' <summary>
    ''' Format and the three unit settings go to PCBAtom, and Import copies them into most of the
    ''' lines it creates.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
#End Region 'Functions - Public
End Class

''' <summary>
''' The parts in one database: a pin part for each padstack, followed by the land pattern's
''' component part.
''' </summary>
Public Class PantheonPartObjects
    Inherits PCBAtom

#Region "Variables, Properties, Constructors"
    Private _Parts As List(Of PantheonPart)
    Public Property Parts() As List(Of PantheonPart)
        Get
            Return _Parts
        End Get
        Set(ByVal Value As List(Of PantheonPart))
            _Parts = Value
        End Set
    End Property

    Public Sub Add(ByVal pPart As PantheonPart)
        If Me.Parts Is Nothing Then
            Me.Parts = New List(Of PantheonPart)
        End If
        Me.Parts.Add(pPart)
    End Sub
#End Region 'Variables, Properties, Constructors

#Region "Functions - Private"
    ''' <summary>
    ''' Scans every pin whose Padstack is this same object, compared by reference and not by name,
    ''' and which has artworks. The list returned is that pin's own Artworks collection, so removals
    ''' made later by PantheonPart.Import change the pin's artworks.
    ''' </summary>
    Private Function StripAssociatedCopper(ByVal xLandPattern As XCAMLandPattern, ByVal xPadstack As XCAMPadstack) As List(Of XCAMArtwork)
        StripAssociatedCopper = Nothing

        If xLandPattern.Pins IsNot Nothing Then
            If xLandPattern.Pins.Pins IsNot Nothing Then
                Dim Done As Boolean
                Dim i As Integer = 0
                Done = False
                Do Until i >= xLandPattern.Pins.Pins.Count Or Done = True
                    If xLandPattern.Pins.Pins(i).Padstack Is xPadstack Then
                        If xLandPattern.Pins.Pins(i).Artworks IsNot Nothing Then
                            For Each xArtwork As XCAMArtwork In xLandPattern.Pins.Pins(i).Artworks
                                Select Case xArtwork.Type
                                    Case XCAMArtworkType.Poly, _
                                         XCAMArtworkType.Rectangle, _
                                         XCAMArtworkType.Square, _
                                         XCAMArtworkType.Circle, _
                                         XCAMArtworkType.Line
                                        If StripAssociatedCopper Is Nothing Then
                                            StripAssociatedCopper = New List(Of XCAMArtwork)
                                        End If
                                        StripAssociatedCopper.Add(xArtwork)
                                End Select
                            Next
                            StripAssociatedCopper = xLandPattern.Pins.Pins(i).Artworks
                        End If
                    End If
                    i += 1
                Loop
            End If
        End If
    End Function
#End Region 'Functions - Private

#Region "Functions - Public"
    ''' <summary>
    ''' Each padstack is converted with the copper taken from its pin and added in padstack order,
    ''' and the component part is added last. Nothing at all is added, not even the component, when
    ''' the land pattern has no padstack collection.
    ''' </summary>
    Public Sub Import(ByVal xLandPattern As XCAMLandPattern, ByRef Padstacks As List(Of PantheonPartFile), ByVal Pantheon As PantheonOutputConfig)
        Dim PPart As PantheonPart

        'Write each Padstack
        Dim xAC As List(Of XCAMArtwork)
        If xLandPattern.Padstacks IsNot Nothing Then
            If xLandPattern.Padstacks.Padstacks IsNot Nothing Then
                For Each xPadstack As XCAMPadstack In xLandPattern.Padstacks.Padstacks
                    xAC = Me.StripAssociatedCopper(xLandPattern, xPadstack)
                    PPart = New PantheonPart(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                    PPart.Import(xPadstack, Padstacks, xAC, Pantheon)
                    Me.Add(PPart)
                Next

                'Write the LandPattern as a part with its corresponding Pins
                PPart = New PantheonPart(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                PPart.Import(xLandPattern, Pantheon)
                Me.Add(PPart)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same layout as PantheonPart.Write: the Part_objects() header, a brace two columns deeper,
    ''' the parts two further, the closing brace, and Indent restored to its starting value.
    ''' </summary>
    Public Sub Write(ByVal PartFile As StreamWriter, ByRef Indent As Integer)
        Call PantheonFunctions.IndentAscii(PartFile, Indent)
        PartFile.WriteLine("Part_objects()")

        Indent += 2
        Call PantheonFunctions.IndentAscii(PartFile, Indent)
        PartFile.WriteLine("{")

        Indent += 2
        If Me.Parts IsNot Nothing Then
            For Each Part As PantheonPart In Me.Parts
                Part.Write(PartFile, Indent)
            Next
        End If

        Indent -= 2
        Call PantheonFunctions.IndentAscii(PartFile, Indent)
        PartFile.WriteLine("}")
        Indent -= 2
    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
#End Region 'Functions - Public
End Class

''' <summary>
''' Root of the written part tree, holding optional database units and the part objects.
''' </summary>
Public Class PantheonPartDatabase
    Inherits PCBAtom

#Region "Variables, Properties, Constructors"
    ''' <summary>
    ''' Import never sets this value, and Write emits database_units only when it is something other
    ''' than Units.None.
    ''' </summary>
    Private _DatabaseUnits As Units
    Private _PartObjects As PantheonPartObjects
    Public Property DatabaseUnits() As Units
        Get
            Return _DatabaseUnits
        End Get
        Set(ByVal Value As Units)
            _DatabaseUnits = Value
        End Set
    End Property
    Public Property PartObjects() As PantheonPartObjects
        Get
            Return _PartObjects
        End Get
        Set(ByVal Value As PantheonPartObjects)
            _PartObjects = Value
        End Set
    End Property
#End Region 'Variables, Properties, Constructors

#Region "Functions - Public"
    Public Sub Import(ByVal xLandPattern As XCAMLandPattern, ByRef Padstacks As List(Of PantheonPartFile), ByVal Pantheon As PantheonOutputConfig)
        ' ReducePadstackRotations runs on the land pattern before any part is built, so every pad
        ' and pin value read later is one it has already processed.
        xLandPattern.ReducePadstackRotations()
        ' The part objects take the land pattern's format and units, not this database's.
        Me.PartObjects = New PantheonPartObjects(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
        Me.PartObjects.Import(xLandPattern, Padstacks, Pantheon)
    End Sub
    ''' <summary>
    ''' Writes Part_Database() with a braced body holding the optional database_units line followed
    ''' by the part objects, and Indent returns to its starting value.
    ''' </summary>
    Public Sub Write(ByVal PartFile As StreamWriter, ByRef Indent As Integer)
        Call PantheonFunctions.IndentAscii(PartFile, Indent)
        PartFile.WriteLine("Part_Database()")

        Indent += 2
        Call PantheonFunctions.IndentAscii(PartFile, Indent)
        PartFile.WriteLine("{")
        Indent += 2

        If Me.DatabaseUnits <> Units.None Then
            Call PantheonFunctions.IndentAscii(PartFile, Indent)
            PartFile.WriteLine("database_units(@" & PantheonFunctions.ConvertUnitsToPantheonString(Me.DatabaseUnits) & ")")
        End If

        If Me.PartObjects IsNot Nothing Then
            Me.PartObjects.Write(PartFile, Indent)
        End If

        Indent -= 2
        Call PantheonFunctions.IndentAscii(PartFile, Indent)
        PartFile.WriteLine("}")
        Indent -= 2
    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
#End Region 'Functions - Public
End Class
