' Converts an XCAM land pattern into a CADSTAR symbol definition and writes it out as a SYMDEF
' block. Import fills in the name, a fixed placement point and the height, then adds attributes,
' then the land pattern's own artworks, then each pin with its artworks and pad. The caller's code
' and layer definitions are shared by every symbol: line, copper, attribute and pad codes are
' looked up there first and are registered there only when missing, so later symbols reuse them.
' Every generated element goes into one list, and Write emits that list in the order the elements
' were added.
Imports PrilaRo
Imports XCAMDLL
Imports System.IO
Public Class CADSTARSymbolDefinition
    Inherits PrilaRo.PCBAtom
    Private _SymbolNumber As Integer
    Private _SymbolName As String
    ''' <summary>
    ''' Written between quotes as the third field of the SYMDEF header; GenerateDefaultInfo sets it
    ''' and nothing else in this class changes it.
    ''' </summary>
    Private _Unknown As String
    Private _PlacementPointX As Double
    Private _PlacementPointY As Double
    Private _SymbolHeight As Double
    ''' <summary>
    ''' Holds figures, component copper, attributes and pads in insertion order; it stays Nothing
    ''' until the first Add.
    ''' </summary>
    Private _SymbolElements As List(Of CADSTARSymbolElement)
    ''' <summary>
    ''' Running counter for FigureNumber. It starts at 0 and is reset only by GenerateDefaultInfo.
    ''' </summary>
    Private _CurrentFigureNumber As Integer
    ''' <summary>
    ''' Counts the component copper elements added so far; it is reset by GenerateDefaultInfo.
    ''' </summary>
    Private _CurrentComponentCopperNumber As Integer

    Public Property SymbolNumber() As Integer
        Get
            Return (_SymbolNumber)
        End Get
        Set(ByVal Value As Integer)
            _SymbolNumber = Value
        End Set
    End Property
    Public Property SymbolName() As String
        Get
            Return (_SymbolName)
        End Get
        Set(ByVal Value As String)
            _SymbolName = Value
        End Set
    End Property
    Public Property Unknown() As String
        Get
            Return (_Unknown)
        End Get
        Set(ByVal Value As String)
            _Unknown = Value
        End Set
    End Property
    Public Property PlacementPointX() As Double
        Get
            Return (_PlacementPointX)
        End Get
        Set(ByVal Value As Double)
            _PlacementPointX = Value
        End Set
    End Property
    Public Property PlacementPointY() As Double
        Get
            Return (_PlacementPointY)
        End Get
        Set(ByVal Value As Double)
            _PlacementPointY = Value
        End Set
    End Property
    Public Property SymbolHeight() As Double
        Get
            Return (_SymbolHeight)
        End Get
        Set(ByVal Value As Double)
            _SymbolHeight = Value
        End Set
    End Property
    Public Property SymbolElements() As List(Of CADSTARSymbolElement)
        Get
            Return (_SymbolElements)
        End Get
        Set(ByVal Value As List(Of CADSTARSymbolElement))
            _SymbolElements = Value
        End Set
    End Property
    ''' <summary>
    ''' Every element goes through here. Figures are numbered in the order they arrive, so the first
    ''' figure gets 0 and the next gets 1. The casts below are implicit narrowing conversions, so
    ''' the Type tag must match the element's real class or the cast fails at run time.
    ''' </summary>
    Public Sub Add(SymbolElement As CADSTARSymbolElement)
        If SymbolElement.Type = CADSTARSymbolElementType.Figure Then
            'The component copper, component text, figures and text of the figure need to be numbered consecutively
            Dim tmp As CADSTARFigure = SymbolElement
            tmp.FigureNumber = _CurrentFigureNumber
            _CurrentFigureNumber = _CurrentFigureNumber + 1
        ElseIf SymbolElement.Type = CADSTARSymbolElementType.ComponentCopper Then
            'The component copper, component text, figures and text of the figure need to be numbered consecutively
            Dim tmp As CADSTARComponentCopper = SymbolElement
            _CurrentComponentCopperNumber = _CurrentComponentCopperNumber + 1
        End If

        ' The list is created on first use. This lets elements be added before anything else has
        ' set SymbolElements.
        If SymbolElements Is Nothing Then
            SymbolElements = New List(Of CADSTARSymbolElement)
        End If

        SymbolElements.Add(SymbolElement)
    End Sub
    ''' <summary>
    ''' Attribute names are shared through CodeDefinitions. The name is created only the first time
    ''' it is seen, and it is marked as owned by a symbol definition. Each call still adds its own
    ''' attribute value element to this symbol.
    ''' </summary>
    Public Sub AddAttribute(AttributeName As String, AttributeValue As String, ByRef CodeDefinitions As CADSTARCodeDefinitions)
        'First check if the attribute Name was already defined, if not then add it
        Dim tmpAttrName As CADSTARAttrName = CodeDefinitions.FindAttrCode(AttributeName)
        If tmpAttrName Is Nothing Then
            tmpAttrName = New CADSTARAttrName(Format, ReadUnits, StoreUnits, ExtractUnits)
            tmpAttrName.Name = AttributeName
            tmpAttrName.Owner = CADSTARAttributeOwnerType.SymbolDefinition

            ' The new name takes the code definitions' current attribute number before it is
            ' registered. The value element below refers to the name by this number.
            tmpAttrName.AttrNameNumber = CodeDefinitions.CurrentAttributeCodeNumber
            CodeDefinitions.Add(tmpAttrName)
        End If

        ' The attribute's Name property carries the value text, and Number links it back to the
        ' shared attribute name.
        Dim tmpAttr As CADSTARAttr = New CADSTARAttr(Format, ReadUnits, StoreUnits, ExtractUnits)
        tmpAttr.Number = tmpAttrName.AttrNameNumber
        tmpAttr.Name = AttributeValue

        Me.Add(tmpAttr)
    End Sub
    ''' <summary>
    ''' Also runs from the constructor, so a new symbol starts its figure numbering at 0.
    ''' </summary>
    Public Sub GenerateDefaultInfo()
        _CurrentFigureNumber = 0
        _CurrentComponentCopperNumber = 0

        Unknown = ""
    End Sub
    ''' <summary>
    ''' Artwork or pads on these four layers are left out of the symbol. This includes the INNER
    ''' LAYERS pad of a padstack, which is only used to detect a drilled padstack.
    ''' </summary>
    Public Function UsableLayer(Layer As String) As Boolean
        Dim tmpB As Boolean = True
        If Layer = "INNER LAYERS" Or _
           Layer = "KEEPOUT TOP SIDE" Or _
           Layer = "KEEPOUT OPP SIDE" Or _
           Layer = "KEEPOUT ALL LAYERS" Then
            tmpB = False
        End If
        Return (tmpB)
    End Function
    ''' <summary>
    ''' Builds one element from a vertex list. TOP and BOTTOM become component copper with a copper
    ''' code for the width, and every other layer becomes a figure with a solid line code for the
    ''' width. A closed shape gets an outline definition with an optional solid fill, and an open
    ''' shape gets an open-shape definition.
    ''' </summary>
    Public Function GenerateFigure(xVertexes As List(Of XCAMVertex), LayerName As String, LineWidth As Double, ByRef CodeDefinitions As CADSTARCodeDefinitions, ByRef LayerDefinitions As CADSTARLayerDefinitions, Closed As Boolean, Filled As Boolean, CurrentPinNumber As Integer) As CADSTARSymbolElement
        'The Pad Indexes correspond do the Pin Numbers in CADSTAR and the XCAM Pin Numbers will be mapped on to Pad Index
        'They start with Zero so the Pad Index is equal to the XCAM PinNumber-1
        Dim tmpSE As CADSTARSymbolElement

        If Closed Then
            ' This closes the shape by overwriting the last vertex with the first one, without
            ' appending. For example, A,B,C,D becomes A,B,C,A. The list must not be empty here,
            ' and the caller's list is changed in place.
            xVertexes(xVertexes.Count - 1) = xVertexes(0)
        End If

        If LayerName = "TOP" Or LayerName = "BOTTOM" Then
            Dim CompCopper As CADSTARComponentCopper = New CADSTARComponentCopper(Format, ReadUnits, StoreUnits, ExtractUnits)
            Dim CopperCode As CADSTARCopperCode = CodeDefinitions.FindCopperCode(LineWidth)
            ' For an Integer, Nothing is 0, so the pin is linked only for a non-zero pin number.
            ' Artwork at land pattern level is imported with 0 and stays unlinked.
            If CurrentPinNumber <> Nothing Then
                CompCopper.AssocPin1 = CurrentPinNumber
            End If

            ' Copper codes are found by width. For an unseen width such as 0.25, one code named
            ' "Copper 0.25" is registered, and later copper of that width reuses it.
            If CopperCode Is Nothing Then
                CopperCode = New CADSTARCopperCode(Format, ReadUnits, StoreUnits, ExtractUnits)
                CopperCode.CopperCodeNumber = CodeDefinitions.CurrentCopperCodeNumber
                CopperCode.CopperCodeName = "Copper " & LineWidth
                CopperCode.CopperCodeValue = LineWidth
                CodeDefinitions.Add(CopperCode)
            End If

            CompCopper.CopperCode = CopperCode
            ' The XCAM layer name is turned into a CADSTAR layer by the shared layer definitions.
            Dim layer As CADSTARLayer = LayerDefinitions.MapXCAMLayer(LayerName)
            CompCopper.Layer = layer

            If Closed Then
                Dim Figure As CADSTAROutlineFigureDefinition = New CADSTAROutlineFigureDefinition(Format, ReadUnits, StoreUnits, ExtractUnits)
                Figure.Vertexes = xVertexes
                Figure.Solid = False
                If Filled Then
                    Figure.Solid = True
                End If
                CompCopper.Add(Figure)
            Else

                Dim Figure As CADSTAROpenShapeFigureDefinition = New CADSTAROpenShapeFigureDefinition(Format, ReadUnits, StoreUnits, ExtractUnits)
                Figure.Vertexes = xVertexes

                CompCopper.CopperCode = CopperCode
                CompCopper.Add(Figure)
            End If

            tmpSE = CompCopper
        Else

            Dim Figure As CADSTARFigure = New CADSTARFigure(Format, ReadUnits, StoreUnits, ExtractUnits)

            'first check if the line code was already defined, if not then add it
            Dim LineCode As CADSTARLineCode = CodeDefinitions.FindLineCode(LineWidth)
            ' Line codes are also keyed by width. A new one takes the next line code number from
            ' CodeDefinitions and is always registered with the Solid style.
            If LineCode Is Nothing Then
                LineCode = New CADSTARLineCode(Format, ReadUnits, StoreUnits, ExtractUnits)

                LineCode.LineCodeNumber = CodeDefinitions.CurrentLineCodeNumber
                LineCode.LineCodeName = "Line " & LineWidth
                LineCode.LineCodeValue = LineWidth
                LineCode.LineCodeStyle = CADSTARLineCodeStyle.Solid
                CodeDefinitions.Add(LineCode)
            End If

            Figure.LineCode = LineCode
            Dim layer As CADSTARLayer = LayerDefinitions.MapXCAMLayer(LayerName)
            Figure.Layer = layer

            If Closed Then
                Dim OutlineFigure As CADSTAROutlineFigureDefinition = New CADSTAROutlineFigureDefinition(Format, ReadUnits, StoreUnits, ExtractUnits)
                OutlineFigure.Vertexes = xVertexes
                OutlineFigure.Solid = False
                If Filled Then
                    OutlineFigure.Solid = True
                End If
                Figure.Add(OutlineFigure)
            Else

                Dim OpenFigure As CADSTAROpenShapeFigureDefinition = New CADSTAROpenShapeFigureDefinition(Format, ReadUnits, StoreUnits, ExtractUnits)
                OpenFigure.Vertexes = xVertexes
                Figure.LineCode = LineCode
                Figure.Add(OpenFigure)
            End If

            tmpSE = Figure
        End If

        Return (tmpSE)
    End Function
    ''' <summary>
    ''' Same TOP/BOTTOM split as GenerateFigure, but it holds a single circle definition given by
    ''' centre and radius instead of vertexes. The Closed argument is not read here, and Filled
    ''' alone decides whether the circle is solid.
    ''' </summary>
    Public Function GenerateFigureCircle(xCenter As XCAMPoint, Radius As Double, LayerName As String, LineWidth As Double, ByRef CodeDefinitions As CADSTARCodeDefinitions, ByRef LayerDefinitions As CADSTARLayerDefinitions, Closed As Boolean, Filled As Boolean, CurrentPinNumber As Integer) As CADSTARSymbolElement
        'The Pad Indexes correspond do the Pin Numbers in CADSTAR and the XCAM Pin Numbers will be mapped on to Pad Index
        'They start with Zero so the Pad Index is equal to the XCAM PinNumber-1
        Dim tmpSE As CADSTARSymbolElement

        If LayerName = "TOP" Or LayerName = "BOTTOM" Then
            Dim CompCopper As CADSTARComponentCopper = New CADSTARComponentCopper(Format, ReadUnits, StoreUnits, ExtractUnits)
            Dim CopperCode As CADSTARCopperCode = CodeDefinitions.FindCopperCode(LineWidth)
            ' A zero pin number, which is land-pattern artwork, leaves the copper without an
            ' associated pin.
            If CurrentPinNumber <> Nothing Then
                CompCopper.AssocPin1 = CurrentPinNumber
            End If

            If CopperCode Is Nothing Then
                CopperCode = New CADSTARCopperCode(Format, ReadUnits, StoreUnits, ExtractUnits)
                CopperCode.CopperCodeNumber = CodeDefinitions.CurrentCopperCodeNumber
                CopperCode.CopperCodeName = "Copper " & LineWidth
                CopperCode.CopperCodeValue = LineWidth
                CodeDefinitions.Add(CopperCode)
            End If

            CompCopper.CopperCode = CopperCode
            Dim layer As CADSTARLayer = LayerDefinitions.MapXCAMLayer(LayerName)
            CompCopper.Layer = layer

            ' The circle's centre is already in symbol coordinates, because the caller added the
            ' origin offset.
            Dim Figure As CADSTARCircleFigureDefinition = New CADSTARCircleFigureDefinition(Format, ReadUnits, StoreUnits, ExtractUnits)
            Figure.CenterX = xCenter.X
            Figure.CenterY = xCenter.Y
            Figure.Radius = Radius
            Figure.Solid = False
            If Filled Then
                Figure.Solid = True
            End If

            CompCopper.Add(Figure)

            tmpSE = CompCopper
        Else

            Dim Figure As CADSTARFigure = New CADSTARFigure(Format, ReadUnits, StoreUnits, ExtractUnits)

            'first check if the line code was already defined, if not then add it
            Dim LineCode As CADSTARLineCode = CodeDefinitions.FindLineCode(LineWidth)
            If LineCode Is Nothing Then
                LineCode = New CADSTARLineCode(Format, ReadUnits, StoreUnits, ExtractUnits)

                LineCode.LineCodeNumber = CodeDefinitions.CurrentLineCodeNumber
                LineCode.LineCodeName = "Line " & LineWidth
                LineCode.LineCodeValue = LineWidth
                LineCode.LineCodeStyle = CADSTARLineCodeStyle.Solid
                CodeDefinitions.Add(LineCode)
            End If

            Figure.LineCode = LineCode
            Dim layer As CADSTARLayer = LayerDefinitions.MapXCAMLayer(LayerName)
            Figure.Layer = layer

            ' This is the non-copper branch: the circle becomes the only shape inside a figure
            ' that has the width's line code.
            Dim Circle As CADSTARCircleFigureDefinition = New CADSTARCircleFigureDefinition(Format, ReadUnits, StoreUnits, ExtractUnits)
            Circle.CenterX = xCenter.X
            Circle.CenterY = xCenter.Y
            Circle.Radius = Radius
            Circle.Solid = False
            If Filled Then
                Circle.Solid = True
            End If

            Figure.Add(Circle)

            tmpSE = Figure
        End If

        Return (tmpSE)
    End Function
    ''' <summary>
    ''' Height and Description become attributes, followed by every XCAM user-defined entry. Each
    ''' goes through AddAttribute, so names repeated across land patterns share one attribute code.
    ''' </summary>
    Public Sub ImportAttributes(xLandPattern As XCAMLandPattern, ByRef CodeDefinitions As CADSTARCodeDefinitions)
        ' A height of -1 is treated as unset, and no Height attribute is added for it.
        If xLandPattern.Height <> -1 Then
            AddAttribute("Height", xLandPattern.Height, CodeDefinitions)
        End If

        If xLandPattern.Description IsNot Nothing Then
            AddAttribute("Description", xLandPattern.Description, CodeDefinitions)
        End If

        'The Attributes from XCAM also need to be added
        If (xLandPattern.UserDefinedData IsNot Nothing) AndAlso (xLandPattern.UserDefinedData.UserDatas IsNot Nothing) Then
            For Each xAttr As XCAMUserData In xLandPattern.UserDefinedData.UserDatas
                AddAttribute(xAttr.Name, xAttr.Value, CodeDefinitions)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Turns each artwork into a symbol element, offset by OriginX/OriginY. The origin is the
    ''' placement point for land-pattern artwork, or the placement point plus the pin position for
    ''' pin artwork. Artwork on a layer rejected by UsableLayer is skipped. CurrentPinNumber is
    ''' passed through so that copper can be linked to its pin.
    ''' </summary>
    Public Sub ImportArtworks(xArtworks As List(Of XCAMArtwork), OriginX As Double, OriginY As Double, ByRef CodeDefinitions As CADSTARCodeDefinitions, ByRef LayerDefinitions As CADSTARLayerDefinitions, CurrentPinNumber As Integer)
        If xArtworks IsNot Nothing Then
            For Each xArtwork As XCAMArtwork In xArtworks
                Dim xCircle As XCAMCircle
                Dim xCircleArtwork As XCAMCircleArtwork

                Dim xOutline As XCAMRectangle
                Dim xOutlineArtwork As XCAMRectangleArtwork
                Dim xOutlineVertexGen As XCAMVertexGenerator
                Dim xOutlineVertexes As List(Of XCAMVertex)

                Dim xSquare As XCAMSquare
                Dim xSquareArtwork As XCAMSquareArtwork
                Dim xSquareVertexGen As XCAMVertexGenerator
                Dim xSquareVertexes As List(Of XCAMVertex)

                Dim xLine As XCAMLine
                Dim xLineArtwork As XCAMLineArtwork
                Dim xLineVertexGen As XCAMVertexGenerator
                Dim xLineVertexes As List(Of XCAMVertex)

                Dim xText As XCAMText
                Dim xTextArtwork As XCAMTextArtwork

                Dim xPoly As XCAMPoly
                Dim xPolyArtwork As XCAMPolyArtwork
                Dim xPolyVertexGen As XCAMVertexGenerator
                Dim xPolyVertexes As List(Of XCAMVertex)

                ' Each artwork is cast to its concrete type according to its Type tag before its
                ' primitive is read.
                Select Case xArtwork.Type
                    Case XCAMArtworkType.Circle
                        xCircleArtwork = xArtwork
                        xCircle = xCircleArtwork.Primitive
                        If UsableLayer(xCircleArtwork.Layer) Then
                            ' The XCAM circle stores a diameter, and this passes half of it as the
                            ' radius. For example, a diameter of 1.6 gives a radius of 0.8.
                            ' Circles are always passed as closed.
                            Me.Add(GenerateFigureCircle(New XCAMPoint(xCircleArtwork.X + OriginX, xCircleArtwork.Y + OriginY), xCircle.Diameter / 2, xCircleArtwork.Layer, xCircleArtwork.LineWidth, CodeDefinitions, LayerDefinitions, True, xCircleArtwork.Filled, CurrentPinNumber))
                        End If
                    Case XCAMArtworkType.Rectangle
                        xOutlineArtwork = xArtwork
                        xOutline = xOutlineArtwork.Primitive

                        If UsableLayer(xOutlineArtwork.Layer) Then
                            ' Rectangles, squares and lines use AllPoints vertex generation. Poly
                            ' uses a different vertex type below.
                            xOutlineVertexGen = New XCAMVertexGenerator
                            xOutlineVertexGen.Type = XCAMVertexType.AllPoints
                            ' The four-sided generator gets the offset centre, the rotation,
                            ' length, width and the corner settings. It returns the outline that
                            ' GenerateFigure then closes.
                            xOutlineVertexes = xOutlineVertexGen.GenerateVertexes_4SidedShape(New XCAMPoint(xOutlineArtwork.X + OriginX, _
                                                                                                            xOutlineArtwork.Y + OriginY), _
                                                                                                            xOutlineArtwork.Rotation, _
                                                                                                            xOutline.Length, _
                                                                                                            xOutline.Width, _
                                                                                                            xOutline.CornerStyle, _
                                                                                                            xOutline.CornerLength, _
                                                                                                            xOutline.CornerSwitch)

                            Me.Add(GenerateFigure(xOutlineVertexes, xOutlineArtwork.Layer, xOutlineArtwork.LineWidth, CodeDefinitions, LayerDefinitions, True, xOutlineArtwork.Filled, CurrentPinNumber))
                        End If
                    Case XCAMArtworkType.Square
                        xSquareArtwork = xArtwork
                        xSquare = xSquareArtwork.Primitive
                        If UsableLayer(xSquareArtwork.Layer) Then
                            xSquareVertexGen = New XCAMVertexGenerator
                            xSquareVertexGen.Type = XCAMVertexType.AllPoints
                            ' A square goes through the same four-sided generator, with its Size
                            ' passed as both length and width.
                            xSquareVertexes = xSquareVertexGen.GenerateVertexes_4SidedShape(New XCAMPoint(xSquareArtwork.X + OriginX, _
                                                                                                          xSquareArtwork.Y + OriginY), _
                                                                                                          xSquareArtwork.Rotation, _
                                                                                                          xSquare.Size, _
                                                                                                          xSquare.Size, _
                                                                                                          xSquare.CornerStyle, _
                                                                                                          xSquare.CornerLength, _
                                                                                                          xSquare.CornerSwitch)

                            Me.Add(GenerateFigure(xSquareVertexes, xSquareArtwork.Layer, xSquareArtwork.LineWidth, CodeDefinitions, LayerDefinitions, True, xSquareArtwork.Filled, CurrentPinNumber))
                        End If
                    Case XCAMArtworkType.Line
                        xLineArtwork = xArtwork
                        xLine = xLineArtwork.Primitive
                        If UsableLayer(xLineArtwork.Layer) Then
                            xLineVertexGen = New XCAMVertexGenerator
                            xLineVertexGen.Type = XCAMVertexType.AllPoints
                            ' Only the start point is shifted by the origin. The end point is
                            ' passed as the line primitive stores it, and the generator receives
                            ' the rotation.
                            xLineVertexes = xLineVertexGen.GenerateVertexes_Line(New XCAMPoint(xLineArtwork.X + OriginX, _
                                                                                                xLineArtwork.Y + OriginY), _
                                                                                                New XCAMPoint(xLine.EndPointX, xLine.EndPointY), _
                                                                                                xLineArtwork.Rotation)

                            ' A line is always open and unfilled, so it becomes an open-shape
                            ' definition.
                            Me.Add(GenerateFigure(xLineVertexes, xLineArtwork.Layer, xLineArtwork.LineWidth, CodeDefinitions, LayerDefinitions, False, False, CurrentPinNumber))
                        End If
                    ' A text artwork is cast, but no symbol element is added for it.
                    Case XCAMArtworkType.Text
                        xTextArtwork = xArtwork
                        xText = xTextArtwork.Primitive
                    Case XCAMArtworkType.Poly
                        xPolyArtwork = xArtwork
                        xPoly = xPolyArtwork.Primitive
                        If UsableLayer(xPolyArtwork.Layer) Then
                            xPolyVertexGen = New XCAMVertexGenerator
                            xPolyVertexGen.Type = XCAMVertexType.StartPoint_Center_Angle_EndPoint
                            ' Poly generation also receives the line width and the fill flag. The
                            ' poly's own Closed flag, not a fixed value, decides between an
                            ' outline and an open shape.
                            xPolyVertexes = xPolyVertexGen.GenerateVertexes_Poly(New XCAMPoint(xPolyArtwork.X + OriginX, _
                                                                                                xPolyArtwork.Y + OriginY), _
                                                                                                xPolyArtwork.Rotation, _
                                                                                                xPoly, _
                                                                                                xPolyArtwork.LineWidth, _
                                                                                                xPolyArtwork.Filled)
                            Me.Add(GenerateFigure(xPolyVertexes, xPolyArtwork.Layer, xPolyArtwork.LineWidth, CodeDefinitions, LayerDefinitions, xPoly.Closed, xPolyArtwork.Filled, CurrentPinNumber))
                        End If
                End Select
            Next
        End If
    End Sub
    ''' <summary>
    ''' Places one pad shape into a pad code according to its XCAM layer. A TOP or BOTTOM pad
    ''' becomes the pad code's first pad, and a later one overwrites an earlier one. Every other
    ''' usable layer is added as a reassignment of that shape to the mapped CADSTAR layer.
    ''' </summary>
    Public Sub AddPadToPadCode(Pad As XCAMPad, PadCodePad As CADSTARPadCodePad, ByRef PadCode As CADSTARPadCode, LayerDefinitions As CADSTARLayerDefinitions, ThruHole As Boolean)
        If UsableLayer(Pad.Layer) Then
            If (Pad.Layer = "TOP") Or (Pad.Layer = "BOTTOM") Then
                PadCode.FirstPad = PadCodePad
            Else
                Dim tmpPadCodeReAssign As CADSTARPadCodeReAssign = New CADSTARPadCodeReAssign(Format, ReadUnits, StoreUnits, ExtractUnits)
                tmpPadCodeReAssign.Pad = PadCodePad
                tmpPadCodeReAssign.Layer = LayerDefinitions.MapXCAMLayer(Pad.Layer)
                PadCode.Add(tmpPadCodeReAssign)

                ' For a pad that is not drilled, a top soldermask or pastemask pad is reassigned a
                ' second time to the matching bottom layer. A drilled padstack gets only the top
                ' reassignment.
                If (Pad.Layer = "SOLDERMASK TOP" Or Pad.Layer = "PASTEMASK TOP") And (ThruHole = False) Then

                    Dim tmpLName As String = Nothing
                    If Pad.Layer = "SOLDERMASK TOP" Then
                        tmpLName = "SOLDERMASK BOTTOM"
                    Else
                        tmpLName = "PASTEMASK BOTTOM"
                    End If

                    tmpPadCodeReAssign = New CADSTARPadCodeReAssign(Format, ReadUnits, StoreUnits, ExtractUnits)
                    tmpPadCodeReAssign.Pad = PadCodePad
                    tmpPadCodeReAssign.Layer = LayerDefinitions.MapXCAMLayer(tmpLName)
                    PadCode.Add(tmpPadCodeReAssign)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds a pad code from an XCAM padstack. It returns Nothing when the padstack or its pad
    ''' list is missing. The pad code and its name both take the padstack's Username, which is the
    ''' key ImportPins uses to find an existing pad code.
    ''' </summary>
    Public Function ImportPadstack(xPadstack As XCAMPadstack, Hole As XCAMHole, LayerDefinitions As CADSTARLayerDefinitions) As CADSTARPadCode
        Dim tmpPadstack As CADSTARPadCode = Nothing
        Dim Drilled As Boolean = False

        If xPadstack IsNot Nothing Then
            If xPadstack.Pads IsNot Nothing Then
                'Define the Pad Code
                Dim tmpPadCode As CADSTARPadCode = New CADSTARPadCode(Format, ReadUnits, StoreUnits, ExtractUnits)
                tmpPadCode.PadCode = xPadstack.Username
                tmpPadCode.PadCodeName = xPadstack.Username

                ' Only a circular hole produces a drill. Its plating stays None unless the hole is
                ' explicitly non-plated, in which case it becomes NonPlated.
                If Hole IsNot Nothing Then
                    If Hole.Primitive IsNot Nothing Then
                        Select Case Hole.Primitive.Type
                            Case XCAMPrimitiveType.Circle
                                Dim xCircle As XCAMCircle = Hole.Primitive
                                Dim tmpDrill As CADSTARPadCodeDrill = New CADSTARPadCodeDrill(Format, ReadUnits, StoreUnits, ExtractUnits)
                                tmpDrill.DrillDiameter = xCircle.Diameter
                                tmpDrill.Plated = CADSTARPlatedType.None
                                If Hole.Plated = False Then
                                    tmpDrill.Plated = CADSTARPlatedType.NonPlated
                                End If
                                tmpPadCode.Drill = tmpDrill
                        End Select
                    End If
                End If

                'First determine if the padstack contains copper in the inner layers
                'It appears that if the pin pad is defined on the "INNER LAYERS" the padstack is equal to a ThruHole, else it equals SMD
                Drilled = (xPadstack.FindPad("INNER LAYERS") IsNot Nothing)
                For Each xPad As XCAMPad In xPadstack.Pads
                    ' Drilled is set from the whole padstack before this loop, so the order of
                    ' the pads does not matter. The INNER LAYERS pad itself adds nothing to the
                    ' pad code, because UsableLayer rejects that layer.

                    If xPad.Primitive.Type = XCAMPrimitiveType.Circle Then
                        Dim xCircle As XCAMCircle = xPad.Primitive
                        Dim tmpPadCodePadCircle As CADSTARPadCodePadCircle = New CADSTARPadCodePadCircle(Format, ReadUnits, StoreUnits, ExtractUnits)
                        tmpPadCodePadCircle.Size = xCircle.Diameter

                        AddPadToPadCode(xPad, tmpPadCodePadCircle, tmpPadCode, LayerDefinitions, Drilled)
                    ElseIf xPad.Primitive.Type = XCAMPrimitiveType.Rectangle Then
                        Dim xRect As XCAMRectangle = xPad.Primitive
                        ' Only Chamfer and Round corner styles are mapped, and a rectangle with
                        ' any other corner style adds no pad. The width is the pad size, and half
                        ' the extra length goes to each side. For example, length 2.0 and width
                        ' 1.0 give a size of 1.0 with 0.5 on each side.
                        If xRect.CornerStyle = XCAMCornerStyle.Chamfer Then
                            'Finger Pad
                            If xRect.CornerLength = xRect.Width / 2 Then
                                'Finger Pad
                                Dim tmpPadCodePadFinger As CADSTARPadCodePadFinger = New CADSTARPadCodePadFinger(Format, ReadUnits, StoreUnits, ExtractUnits)
                                tmpPadCodePadFinger.Size = xRect.Width
                                tmpPadCodePadFinger.LeftLength = (xRect.Length - xRect.Width) / 2
                                tmpPadCodePadFinger.RightLength = (xRect.Length - xRect.Width) / 2
                                AddPadToPadCode(xPad, tmpPadCodePadFinger, tmpPadCode, LayerDefinitions, Drilled)
                            Else
                                ' Any other chamfer length becomes a rounded rectangle. The
                                ' chamfer length is kept as its internal feature, and the pad
                                ' rotation as its angle.
                                Dim tmpPadCodePadRoundedRect As CADSTARPadCodePadRoundedRectangle = New CADSTARPadCodePadRoundedRectangle(Format, ReadUnits, StoreUnits, ExtractUnits)
                                tmpPadCodePadRoundedRect.Size = xRect.Width
                                tmpPadCodePadRoundedRect.LeftLength = (xRect.Length - xRect.Width) / 2
                                tmpPadCodePadRoundedRect.RightLength = (xRect.Length - xRect.Width) / 2
                                tmpPadCodePadRoundedRect.InternalFeature = xRect.CornerLength
                                tmpPadCodePadRoundedRect.Angle = xPad.Rotation
                                AddPadToPadCode(xPad, tmpPadCodePadRoundedRect, tmpPadCode, LayerDefinitions, Drilled)
                            End If
                        ElseIf xRect.CornerStyle = XCAMCornerStyle.Round Then
                            ' Round corners map to the plain rectangle pad, which takes no angle
                            ' or corner length.
                            Dim tmpPadCodePadRect As CADSTARPadCodePadRectangle = New CADSTARPadCodePadRectangle(Format, ReadUnits, StoreUnits, ExtractUnits)
                            tmpPadCodePadRect.Size = xRect.Width
                            tmpPadCodePadRect.LeftLength = (xRect.Length - xRect.Width) / 2
                            tmpPadCodePadRect.RightLength = (xRect.Length - xRect.Width) / 2
                            AddPadToPadCode(xPad, tmpPadCodePadRect, tmpPadCode, LayerDefinitions, Drilled)
                        End If
                    ElseIf xPad.Primitive.Type = XCAMPrimitiveType.Square Then
                        Dim xSquare As XCAMSquare = xPad.Primitive
                        If xSquare.CornerStyle = XCAMCornerStyle.Chamfer Then
                            ' A square whose chamfer is half its size, for example size 1.2 with a
                            ' chamfer of 0.6, is cut into a diamond. The pad rotation becomes the
                            ' diamond's angle.
                            If xSquare.CornerLength = xSquare.Size / 2 Then
                                'Diamond Pad
                                Dim tmpPadCodePadDiamond As CADSTARPadCodePadDiamond = New CADSTARPadCodePadDiamond(Format, ReadUnits, StoreUnits, ExtractUnits)
                                tmpPadCodePadDiamond.Size = xSquare.Size
                                tmpPadCodePadDiamond.Angle = xPad.Rotation
                                AddPadToPadCode(xPad, tmpPadCodePadDiamond, tmpPadCode, LayerDefinitions, Drilled)
                            Else
                                Dim tmpPadCodePadRoundedRect As CADSTARPadCodePadRoundedRectangle = New CADSTARPadCodePadRoundedRectangle(Format, ReadUnits, StoreUnits, ExtractUnits)
                                tmpPadCodePadRoundedRect.Size = xSquare.Size
                                ' The rectangle formula's side length, (length - width) / 2, is 0
                                ' for a square.
                                tmpPadCodePadRoundedRect.LeftLength = 0
                                tmpPadCodePadRoundedRect.RightLength = 0
                                tmpPadCodePadRoundedRect.InternalFeature = xSquare.CornerLength
                                AddPadToPadCode(xPad, tmpPadCodePadRoundedRect, tmpPadCode, LayerDefinitions, Drilled)
                            End If
                        ElseIf xSquare.CornerStyle = XCAMCornerStyle.Round Then
                            ' Round corners on a square become a plain square pad that carries the
                            ' pad rotation.
                            Dim tmpPadCodePadSquare As CADSTARPadCodePadSquare = New CADSTARPadCodePadSquare(Format, ReadUnits, StoreUnits, ExtractUnits)
                            tmpPadCodePadSquare.Size = xSquare.Size
                            tmpPadCodePadSquare.Angle = xPad.Rotation
                            AddPadToPadCode(xPad, tmpPadCodePadSquare, tmpPadCode, LayerDefinitions, Drilled)
                        End If
                    End If
                Next
                tmpPadstack = tmpPadCode
            End If
        End If

        Return (tmpPadstack)
    End Function

    ''' <summary>
    ''' Adds one pad per pin that has a padstack with pads, together with any artwork attached to
    ''' the pin. Pad codes are reused through a one-entry cache and the shared CodeDefinitions, so
    ''' each padstack Username is imported at most once.
    ''' </summary>
    Public Sub ImportPins(xLandPattern As XCAMLandPattern, OriginX As Double, OriginY As Double, CodeDefinitions As CADSTARCodeDefinitions, LayerDefinitions As CADSTARLayerDefinitions)
        'In CADSTAR, the pin numbers are referenced by the pad code
        Dim HasPins As Integer
        ' The land pattern itself may be Nothing here, so this flag records whether the pin
        ' container exists before the inner pin list is checked.
        If (xLandPattern Is Nothing) OrElse (xLandPattern.Pins Is Nothing) Then
            HasPins = 0
        Else
            HasPins = 1
        End If

        If (HasPins <> 0) AndAlso (xLandPattern.Pins.Pins IsNot Nothing) Then
            ' Pin numbers start at 1 and advance for every pin, including pins that get no pad.
            ' The pad numbers therefore follow the pins' positions in the XCAM list.
            Dim PinNumber As Integer = 1
            'Define a new Pad Code and Padstack if the previous one was different
            Dim PrevPadCode As CADSTARPadCode = Nothing
            For Each xPin As XCAMPin In xLandPattern.Pins.Pins
                If xPin.Artworks IsNot Nothing Then
                    ' Pin artwork is offset by both the pin position and the symbol origin, and is
                    ' linked to this pin's number.
                    ImportArtworks(xPin.Artworks, xPin.X + OriginX, xPin.Y + OriginY, CodeDefinitions, LayerDefinitions, PinNumber)
                End If

                'Define the symbol pad
                Dim tmpSymPad As CADSTARPad = New CADSTARPad(Format, ReadUnits, StoreUnits, ExtractUnits)

                tmpSymPad.PadNumber = PinNumber
                tmpSymPad.Angle = xPin.Rotation
                ' The pad location is the pin position shifted by the same origin as the artwork.
                ' For example, a pin at (1.27, 0) with the origin at (100, 100) lands at (101.27,
                ' 100).
                tmpSymPad.LocationX = xPin.X + OriginX
                tmpSymPad.LocationY = xPin.Y + OriginY
                tmpSymPad.Side = CADSTARSideType.Undefined

                If (xPin.Padstack IsNot Nothing) AndAlso _
                    (xPin.Padstack.Pads IsNot Nothing) Then
                    'Determine from the Pads that exist in the highest level if the padstack = 1 or 2 sided
                    tmpSymPad.Angle = tmpSymPad.Angle + xPin.Padstack.DetermineRotation
                    If tmpSymPad.Angle < 0 Then tmpSymPad.Angle = 360 + tmpSymPad.Angle

                    Dim tmpPadCode As CADSTARPadCode
                    'Check if a previous padcode was created, as most of the time the padstacks are reused
                    If PrevPadCode IsNot Nothing Then
                        'if the padstacks are different then look in the list if the new padstack already exists
                        If PrevPadCode.PadCode <> xPin.Padstack.Username Then
                            tmpPadCode = CodeDefinitions.FindPadCode(xPin.Padstack.Username)
                            'The padstack is new, create it and register it
                            If tmpPadCode Is Nothing Then
                                ' The guard above ensures that the padstack has pads, so
                                ' ImportPadstack returns a pad code rather than Nothing at this
                                ' point.
                                tmpPadCode = Me.ImportPadstack(xPin.Padstack, xPin.FindFirstHole, LayerDefinitions)
                                CodeDefinitions.Add(tmpPadCode)
                            End If
                            PrevPadCode = tmpPadCode
                        Else
                            tmpPadCode = PrevPadCode
                        End If
                    Else
                        tmpPadCode = CodeDefinitions.FindPadCode(xPin.Padstack.Username)
                        'The padstack is new, create it and register it
                        If tmpPadCode Is Nothing Then
                            tmpPadCode = Me.ImportPadstack(xPin.Padstack, xPin.FindFirstHole, LayerDefinitions)
                            CodeDefinitions.Add(tmpPadCode)
                        End If
                        PrevPadCode = tmpPadCode
                    End If
                    tmpSymPad.PadCode = tmpPadCode

                    'The side property also needs to be set if the 2sided is not used
                    If xPin.Padstack.FindPad("TOP") IsNot Nothing Then
                        tmpSymPad.Side = CADSTARSideType.Top
                    ElseIf xPin.Padstack.FindPad("BOTTOM") IsNot Nothing Then
                        tmpSymPad.Side = CADSTARSideType.Bottom
                    End If

                    Me.Add(tmpSymPad)
                End If

                PinNumber = PinNumber + 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' The order matters. Attributes are added first, then land-pattern artwork with pin number 0,
    ''' then the pins. The placement point is set before the imports because every artwork and pad
    ''' coordinate is shifted by it.
    ''' </summary>
    Public Sub Import(xLandPattern As XCAMLandPattern, ByRef CodeDefinitions As CADSTARCodeDefinitions, ByRef LayerDefinitions As CADSTARLayerDefinitions)
        ' 
        ' NAME: 
        ' 
        SymbolName = xLandPattern.Name

        ' 
        ' PLACEMENT POINT
        ' 
        _PlacementPointX = 100
        ' The placement point is fixed at (100, 100) in XCAM units. Write scales it by
        ' CADSTAR_Multiplier for the header.
        _PlacementPointY = 100

        ' 
        ' HEIGHT
        ' 
        SymbolHeight = xLandPattern.Height

        'Import Attributes first
        ImportAttributes(xLandPattern, CodeDefinitions)

        'Import Regular Artworks as Component Copper and Figures, Texts and other components
        If (xLandPattern.Artworks IsNot Nothing) AndAlso (xLandPattern.Artworks.Artworks IsNot Nothing) Then
            ' Land-pattern artwork belongs to no pin, so 0 is passed. GenerateFigure reads 0 as
            ' "no associated pin".
            ImportArtworks(xLandPattern.Artworks.Artworks, PlacementPointX, PlacementPointY, CodeDefinitions, LayerDefinitions, 0)
        End If

        ImportPins(xLandPattern, PlacementPointX, PlacementPointY, CodeDefinitions, LayerDefinitions)
    End Sub
    ''' <summary>
    ''' Writes a SYMDEF block. The header sits at the caller's indent, and the contents are indented
    ''' one level deeper. Indent is passed by reference, so it is raised and then lowered again,
    ''' which leaves the caller's value as it was on return.
    ''' </summary>
    Public Overloads Sub Write(CADSTARFile As StreamWriter, ByRef Indent As Integer)
        'As the Symbol Definitions shouldn't have their own Indent, Write the SymDef here and start the indent in the next line
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        ' Chr(34) wraps the name and the Unknown field in double quotes. Coordinates are scaled by
        ' CADSTAR_Multiplier and then converted with CInt, which rounds to the nearest integer,
        ' with ties going to even.
        CADSTARFile.WriteLine("(SYMDEF L" & SymbolNumber & " " + Chr(34) & SymbolName & Chr(34) & " " + Chr(34) & Unknown + Chr(34) & " (PT " & CInt(Me.PlacementPointX * CADSTAR_Multiplier) & " " & CInt(Me.PlacementPointY * CADSTAR_Multiplier) & ")")
        Indent = Indent + 1

        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        ' The height is rounded to 5 decimals before scaling, which trims floating-point noise
        ' before the CInt conversion.
        CADSTARFile.WriteLine("(SYMHEIGHT " & CInt(Math.Round(Me.SymbolHeight, 5) * CADSTAR_Multiplier) & ")")

        'Write the components
        If SymbolElements IsNot Nothing Then
            Dim Counter As Integer = 1
            ' Each element writes itself at the inner indent, in the same order as it was added.
            ' Because of that order, attributes come first, then land-pattern artwork, then pin
            ' artwork and pads.
            For Each SymbolElement As CADSTARSymbolElement In SymbolElements
                SymbolElement.Write(CADSTARFile, Indent)
                Counter = Counter + 1
            Next
        End If

        ' The indent is lowered back before the closing parenthesis, so that parenthesis lines up
        ' with the SYMDEF header.
        Indent = Indent - 1
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine(")")
    End Sub
    ''' <summary>
    ''' Format and the three unit settings are stored by the base class. They are passed on to every
    ''' element this class creates.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        GenerateDefaultInfo()
    End Sub
End Class
