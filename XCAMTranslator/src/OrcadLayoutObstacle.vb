' Holds one obstacle record of an OrCAD Layout text description (type, fill, shape, layer, width,
' pin and a vertex list) and moves it between three forms. Import fills the fields and vertices
' from an XCAM artwork item placed at an origin. Read parses a parenthesised "(Obs ...)" record
' token by token. Write emits the record while sharing a running Uid counter and column count with
' its caller. Coordinates and widths are kept as XCAM values multiplied by 1000000, and the vertex
' list stays Nothing until the first Add, which makes Write produce nothing for such an obstacle.
' Option Compare Text makes the layer-name comparisons in Import case-insensitive.
Option Compare Text

Imports System.Collections.Generic
Imports System.IO
Imports System.Math
Imports PrilaRo
Imports XCAMDLL

Public Class OrcadLayoutObstacle
    ''' <summary>
    ''' Filled by Read from the integer that follows "(Obs", and written back as the first token of
    ''' the record.
    ''' </summary>
    Private _ObstacleNumber As Integer
    Public Property ObstacleNumber() As Integer
        Get
            Return _ObstacleNumber
        End Get
        Set(ByVal value As Integer)
            _ObstacleNumber = value
        End Set
    End Property
    ''' <summary>
    ''' When set, N is written as a quoted name; when Nothing, the whole (N ...) token is left out.
    ''' </summary>
    Private _N As String
    Public Property N() As String
        Get
            Return _N
        End Get
        Set(ByVal value As String)
            _N = value
        End Set
    End Property
    Private _ObstacleType As OrcadLayoutObstacleType
    Public Property ObstacleType() As OrcadLayoutObstacleType
        Get
            Return _ObstacleType
        End Get
        Set(ByVal value As OrcadLayoutObstacleType)
            _ObstacleType = value
        End Set
    End Property
    Private _FillType As OrcadLayoutFillType
    Public Property FillType() As OrcadLayoutFillType
        Get
            Return _FillType
        End Get
        Set(ByVal value As OrcadLayoutFillType)
            _FillType = value
        End Set
    End Property
    ''' <summary>
    ''' Written on every record, even when 0.
    ''' </summary>
    Private _Grid As Integer
    Public Property Grid() As Integer
        Get
            Return _Grid
        End Get
        Set(ByVal value As Integer)
            _Grid = value
        End Set
    End Property
    Private _ShapeType As OrcadLayoutShapeType
    Public Property ShapeType() As OrcadLayoutShapeType
        Get
            Return _ShapeType
        End Get
        Set(ByVal value As OrcadLayoutShapeType)
            _ShapeType = value
        End Set
    End Property
    ''' <summary>
    ''' Only the _On value makes Write emit "(Created)".
    ''' </summary>
    Private _Created As OrcadLayoutBoolean
    Public Property Created() As OrcadLayoutBoolean
        Get
            Return _Created
        End Get
        Set(ByVal value As OrcadLayoutBoolean)
            _Created = value
        End Set
    End Property
    Private _Symbol As OrcadLayoutSymbol
    Public Property Symbol() As OrcadLayoutSymbol
        Get
            Return _Symbol
        End Get
        Set(ByVal value As OrcadLayoutSymbol)
            _Symbol = value
        End Set
    End Property
    Private _SymbolNumber As Integer
    ''' <summary>
    ''' Defers to the attached Symbol: the getter returns Symbol.SymbolNumber when a Symbol is set,
    ''' and the setter updates both the local field and the Symbol. The local value is used only
    ''' while Symbol is Nothing. Write takes "(Sym ...)" from Symbol alone, so a number held without
    ''' a Symbol is not written.
    ''' </summary>
    Public Property SymbolNumber() As Integer
        Get
            If Symbol IsNot Nothing Then
                Return Symbol.SymbolNumber
            Else
                Return _SymbolNumber
            End If
        End Get
        Set(ByVal value As Integer)
            _SymbolNumber = value
            If Symbol IsNot Nothing Then
                Symbol.SymbolNumber = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Import takes this from MapXCAMLayerToOrCADLayer and may then override it with 1, 20 or 25
    ''' according to the XCAM layer name.
    ''' </summary>
    Private _Layer As Integer
    Public Property Layer() As Integer
        Get
            Return _Layer
        End Get
        Set(ByVal value As Integer)
            _Layer = value
        End Set
    End Property
    ''' <summary>
    ''' Line width times 1000000, so 0.2 becomes 200000 through the implicit Double-to-Integer
    ''' conversion. A width above about 2147 overflows Integer and throws.
    ''' </summary>
    Private _W As Integer
    Public Property W() As Integer
        Get
            Return _W
        End Get
        Set(ByVal value As Integer)
            _W = value
        End Set
    End Property
    ''' <summary>
    ''' Pin 0 means no net: Read sets it on "(NoNet)", and Write emits "(NoNet)" for it instead of
    ''' "(P n)".
    ''' </summary>
    Private _Pin As Integer
    Public Property Pin() As Integer
        Get
            Return _Pin
        End Get
        Set(ByVal value As Integer)
            _Pin = value
        End Set
    End Property
    Private _Vertexes As List(Of OrcadLayoutVertex)
    Public Property Vertexes() As List(Of OrcadLayoutVertex)
        Get
            Return _Vertexes
        End Get
        Set(ByVal value As List(Of OrcadLayoutVertex))
            _Vertexes = value
        End Set
    End Property
    ''' <summary>
    ''' Creates the list on the first call, so Vertexes needs no initialising. Repeated Import or
    ''' Read calls append to the list rather than replace it.
    ''' </summary>
    Public Sub Add(ByVal Vertex As OrcadLayoutVertex)
        If Vertexes Is Nothing Then
            Vertexes = New List(Of OrcadLayoutVertex)
        End If
        Vertexes.Add(Vertex)
    End Sub
    ''' <summary>
    ''' Leaves vertices, layer, width, name and symbol untouched, so on a populated obstacle only
    ''' these six fields are reset.
    ''' </summary>
    Public Sub GenerateDefaultInfo()
        ObstacleType = OrcadLayoutObstacleType.Detail
        FillType = OrcadLayoutFillType.NoFill
        Grid = 0
        ShapeType = OrcadLayoutShapeType.Arc
        Created = OrcadLayoutBoolean._On
        Pin = 0
    End Sub
    ''' <summary>
    ''' A Nothing artwork leaves the object unchanged, Symbol included. Otherwise Symbol is attached
    ''' first, and the branch for the artwork type sets width, layer and pin and appends vertices at
    ''' the artwork position plus Origin, scaled by 1000000. Artwork types not listed change nothing
    ''' but Symbol. Fields a branch does not touch keep their earlier values; a Line, for instance,
    ''' keeps the constructor's Detail, NoFill and Arc.
    ''' </summary>
    Public Sub Import(ByVal Origin As XCAMDLL.XCAMPoint, ByVal xArtwork As XCAMDLL.XCAMArtwork, ByVal oSymbol As OrcadLayoutSymbol, ByVal PinNumber As Integer)
        If xArtwork IsNot Nothing Then
            Symbol = oSymbol

            Select Case xArtwork.Type
                Case XCAMArtworkType.Line
                    Dim xLineArtwork As XCAMDLL.XCAMLineArtwork = xArtwork
                    Dim xLine As XCAMDLL.XCAMLine = xArtwork.Primitive
                    ' A line gives two vertices: the start, and the start plus the EndPoint
                    ' offset. For example, artwork at (1,2), origin (0,0) and an offset of (3,0)
                    ' give (1000000,2000000) and (4000000,2000000).
                    W = xLineArtwork.LineWidth * 1000000
                    Layer = MapXCAMLayerToOrCADLayer(xLineArtwork.Layer)
                    Pin = PinNumber

                    Dim xVertex As New OrcadLayoutVertex((xArtwork.X + Origin.X) * 1000000, (xArtwork.Y + Origin.Y) * 1000000, Direction.None)
                    Add(xVertex)
                    xVertex = New OrcadLayoutVertex((xArtwork.X + Origin.X + xLine.EndPointX) * 1000000, (xArtwork.Y + Origin.Y + xLine.EndPointY) * 1000000, Direction.None)
                    Add(xVertex)

                Case XCAMArtworkType.Circle
                    Dim xCircleArtwork As XCAMDLL.XCAMCircleArtwork = xArtwork
                    Dim xCircle As XCAMDLL.XCAMCircle = xArtwork.Primitive
                    W = xCircleArtwork.LineWidth * 1000000
                    Layer = MapXCAMLayerToOrCADLayer(xCircleArtwork.Layer)
                    Pin = PinNumber
                    ShapeType = OrcadLayoutShapeType.Circle
                    FillType = OrcadLayoutFillType.NoFill
                    ' Filling turns the obstacle into a solid keepout, but the layer test below
                    ' runs afterwards and can still replace the type.
                    If xCircleArtwork.Filled = True Then
                        FillType = OrcadLayoutFillType.SolidFill
                        ObstacleType = OrcadLayoutObstacleType.Keepout
                    End If

                    ' Keepout layers become Text obstacles on layer 1 with width 1000, which
                    ' overrides both the mapped layer and any Keepout type set above. For a
                    ' circle, COURTYARD changes only the type and keeps the mapped layer.
                    If xCircleArtwork.Layer = "KEEPOUT ALL LAYERS" Or xCircleArtwork.Layer = "KEEPOUT TOP SIDE" Or _
                        xCircleArtwork.Layer = "KEEPOUT OPP SIDE" Or xCircleArtwork.Layer = "KEEPOUT INNER LAYERS" Then
                        ObstacleType = OrcadLayoutObstacleType.Text
                        Layer = 1
                        W = 1000
                    ElseIf xCircleArtwork.Layer = "COURTYARD" Then
                        ObstacleType = OrcadLayoutObstacleType.CompOutline
                    End If

                    ' A full circle is three vertices: the leftmost point, the centre, and the
                    ' leftmost point again flagged counter-clockwise. For example, centre (1,1)
                    ' with diameter 0.5 gives (750000,1000000), (1000000,1000000) and
                    ' (750000,1000000) CCW.
                    Dim xVertex As New OrcadLayoutVertex((xArtwork.X + Origin.X) * 1000000 - xCircle.Diameter / 2 * 1000000, (xArtwork.Y + Origin.Y) * 1000000, Direction.None)
                    Add(xVertex)
                    xVertex = New OrcadLayoutVertex((xArtwork.X + Origin.X) * 1000000, (xArtwork.Y + Origin.Y) * 1000000, Direction.None)
                    Add(xVertex)
                    xVertex = New OrcadLayoutVertex((xArtwork.X + Origin.X) * 1000000 - xCircle.Diameter / 2 * 1000000, (xArtwork.Y + Origin.Y) * 1000000, Direction.CounterClockWise)
                    Add(xVertex)

                Case XCAMArtworkType.Rectangle
                    Dim xRectangleArtwork As XCAMDLL.XCAMRectangleArtwork = xArtwork
                    Dim xRectangle As XCAMDLL.XCAMRectangle = xArtwork.Primitive '2008Jul30
                    W = xRectangleArtwork.LineWidth * 1000000
                    Layer = MapXCAMLayerToOrCADLayer(xRectangleArtwork.Layer)
                    Pin = PinNumber
                    FillType = OrcadLayoutFillType.NoFill
                    If xRectangleArtwork.Filled = True Then
                        FillType = OrcadLayoutFillType.SolidFill
                        ObstacleType = OrcadLayoutObstacleType.Keepout
                    End If

                    ' Same rules as for circles, except that DOCUMENTATION and COURTYARD also fix
                    ' the layer at 25 and 20.
                    If xRectangleArtwork.Layer = "KEEPOUT ALL LAYERS" Or xRectangleArtwork.Layer = "KEEPOUT TOP SIDE" Or _
                        xRectangleArtwork.Layer = "KEEPOUT OPP SIDE" Or xRectangleArtwork.Layer = "KEEPOUT INNER LAYERS" Then
                        ObstacleType = OrcadLayoutObstacleType.Text
                        Layer = 1
                        W = 1000
                    ElseIf xRectangleArtwork.Layer = "DOCUMENTATION" Then
                        ObstacleType = OrcadLayoutObstacleType.CompOutline
                        Layer = 25
                    ElseIf xRectangleArtwork.Layer = "COURTYARD" Then
                        ObstacleType = OrcadLayoutObstacleType.CompOutline
                        Layer = 20
                    End If

                    ' The generator receives the unscaled centre (artwork plus origin) along with
                    ' rotation, dimensions and corner settings. Each returned XCAMVertex is
                    ' converted through the OrcadLayoutVertex constructor, and a Nothing result
                    ' adds no vertices.
                    Dim VertexGenerator As New XCAMVertexGenerator
                    VertexGenerator.Type = XCAMVertexType.StartPoint_Center_Angle_EndPoint

                    Dim xVertexes As List(Of XCAMVertex) = VertexGenerator.GenerateVertexes_4SidedShape(New XCAMPoint(xArtwork.X + Origin.X, xArtwork.Y + Origin.Y), xRectangleArtwork.Rotation, xRectangle.Length, xRectangle.Width, xRectangle.CornerStyle, xRectangle.CornerLength, xRectangle.CornerSwitch)
                    If xVertexes IsNot Nothing Then
                        For Each xVertex As XCAMVertex In xVertexes
                            Add(New OrcadLayoutVertex(xVertex))
                        Next
                    End If

                Case XCAMArtworkType.Square
                    Dim xSquareArtwork As XCAMDLL.XCAMSquareArtwork = xArtwork
                    Dim xSquare As XCAMDLL.XCAMSquare = xArtwork.Primitive
                    W = xSquareArtwork.LineWidth * 1000000
                    Layer = MapXCAMLayerToOrCADLayer(xSquareArtwork.Layer)
                    Pin = PinNumber
                    FillType = OrcadLayoutFillType.NoFill
                    If xSquareArtwork.Filled = True Then
                        FillType = OrcadLayoutFillType.SolidFill
                        ObstacleType = OrcadLayoutObstacleType.Keepout
                    End If

                    If xSquareArtwork.Layer = "KEEPOUT ALL LAYERS" Or xSquareArtwork.Layer = "KEEPOUT TOP SIDE" Or _
                            xSquareArtwork.Layer = "KEEPOUT OPP SIDE" Or xSquareArtwork.Layer = "KEEPOUT INNER LAYERS" Then
                        ObstacleType = OrcadLayoutObstacleType.Text
                        Layer = 1
                        W = 1000
                    ElseIf xSquareArtwork.Layer = "DOCUMENTATION" Then
                        ObstacleType = OrcadLayoutObstacleType.CompOutline
                        Layer = 25
                    ElseIf xSquareArtwork.Layer = "COURTYARD" Then
                        ObstacleType = OrcadLayoutObstacleType.CompOutline
                        Layer = 20
                    End If

                    Dim VertexGenerator As New XCAMVertexGenerator
                    VertexGenerator.Type = XCAMVertexType.StartPoint_Center_Angle_EndPoint

                    ' A square goes through the rectangle generator with Size passed as both
                    ' length and width.
                    Dim xVertexes As List(Of XCAMVertex) = VertexGenerator.GenerateVertexes_4SidedShape(New XCAMPoint(xArtwork.X + Origin.X, xArtwork.Y + Origin.Y), xSquareArtwork.Rotation, xSquare.Size, xSquare.Size, xSquare.CornerStyle, xSquare.CornerLength, xSquare.CornerSwitch)
                    If xVertexes IsNot Nothing Then
                        For Each xVertex As XCAMVertex In xVertexes
                            Add(New OrcadLayoutVertex(xVertex))
                        Next
                    End If

                Case XCAMArtworkType.Poly
                    Dim xPolyArtwork As XCAMDLL.XCAMPolyArtwork = xArtwork
                    Dim xPoly As XCAMDLL.XCAMPoly = xArtwork.Primitive '2008Jul30
                    ' A poly without primitives is skipped entirely: no vertex, width, layer or
                    ' pin is set, although Symbol is already attached.
                    If xPoly.Primitives Is Nothing = False Then
                        ' The artwork position plus origin is where the poly starts. Each
                        ' primitive is then placed relative to LastVertex, the end of the previous
                        ' primitive.
                        Dim xVertex As New OrcadLayoutVertex((xArtwork.X + Origin.X) * 1000000, (xArtwork.Y + Origin.Y) * 1000000, Direction.None)
                        Add(xVertex)
                        Dim LastVertex As OrcadLayoutVertex = xVertex
                        FillType = OrcadLayoutFillType.NoFill
                        If xPolyArtwork.Filled = True Then
                            FillType = OrcadLayoutFillType.SolidFill
                            ObstacleType = OrcadLayoutObstacleType.Keepout
                        End If
                        W = xPolyArtwork.LineWidth * 1000000
                        Layer = MapXCAMLayerToOrCADLayer(xPolyArtwork.Layer)
                        Pin = PinNumber

                        If xPolyArtwork.Layer = "KEEPOUT ALL LAYERS" Or xPolyArtwork.Layer = "KEEPOUT TOP SIDE" Or _
                            xPolyArtwork.Layer = "KEEPOUT OPP SIDE" Or xPolyArtwork.Layer = "KEEPOUT INNER LAYERS" Then
                            ObstacleType = OrcadLayoutObstacleType.Text
                            Layer = 1
                            W = 1000
                        ElseIf xPolyArtwork.Layer = "DOCUMENTATION" Then
                            ObstacleType = OrcadLayoutObstacleType.CompOutline
                            Layer = 25
                        ElseIf xPolyArtwork.Layer = "COURTYARD" Then
                            ObstacleType = OrcadLayoutObstacleType.CompOutline
                            Layer = 20
                        End If

                        For Each xPrimitive As XCAMPrimitive In xPoly.Primitives
                            Select Case xPrimitive.Type
                                Case XCAMPrimitiveType.Line
                                    Dim xLine As XCAMLine = xPrimitive
                                    ' Line offsets are in XCAM units, so they are scaled before
                                    ' being added to the already-scaled last vertex.
                                    xVertex = New OrcadLayoutVertex(LastVertex.X + xLine.EndPointX * 1000000, LastVertex.Y + xLine.EndPointY * 1000000, Direction.None)
                                    Add(xVertex)

                                Case XCAMPrimitiveType.Circle
                                    Dim xCircle As XCAMCircle = xPrimitive
                                    ' LastVertex lies on the arc at StartAngle, so the centre is
                                    ' LastVertex minus the radius along that angle, and it is
                                    ' added as its own vertex. Values are turned back into XCAM
                                    ' units, rounded to 4 decimals and rescaled, which removes
                                    ' tiny trigonometric residues.
                                    Dim Temp As New OrcadLayoutVertex(System.Math.Round(LastVertex.X / 1000000 - xCircle.Diameter / 2 * Cos(xCircle.StartAngle * PI / 180), 4) * 1000000, System.Math.Round(LastVertex.Y / 1000000 - xCircle.Diameter / 2 * Sin(xCircle.StartAngle * PI / 180), 4) * 1000000, Direction.None)
                                    Add(Temp)
                                    ' The end point is the centre plus the radius along
                                    ' StartAngle+SweepAngle, and a negative sweep marks it
                                    ' clockwise. For example, LastVertex (2000000,0), diameter 2,
                                    ' start 0 and sweep 90 give centre (1000000,0) and end
                                    ' (1000000,1000000) CCW.
                                    xVertex = New OrcadLayoutVertex(System.Math.Round(Temp.X / 1000000 + xCircle.Diameter / 2 * Cos((xCircle.StartAngle + xCircle.SweepAngle) * PI / 180), 4) * 1000000, System.Math.Round(Temp.Y / 1000000 + xCircle.Diameter / 2 * Sin((xCircle.StartAngle + xCircle.SweepAngle) * PI / 180), 4) * 1000000, Direction.CounterClockWise)
                                    If xCircle.SweepAngle < 0 Then
                                        xVertex.Direction = Direction.ClockWise
                                    End If

                                    Add(xVertex)
                            End Select
                            ' Primitive types other than Line and Circle add nothing, so
                            ' LastVertex stays where it was.
                            LastVertex = xVertex
                        Next
                        ' For a closed poly, the first vertex's X and Y are copied into
                        ' LastVertex, the end point of the last primitive.
                        If xPoly.Closed Then
                            LastVertex.X = Vertexes(0).X
                            LastVertex.Y = Vertexes(0).Y
                        End If
                    End If
            End Select
        End If
    End Sub
    ''' <summary>
    ''' MyLine must begin with "(Obs". Tokens are eaten from its front until the closing ")", and
    ''' because MyLine is ByRef the caller sees what remains. A missing prefix or any unrecognised
    ''' token is traced and raised as System.Exception. Fields absent from the text keep their
    ''' current values, such as the defaults set by New.
    ''' </summary>
    Public Sub Read(ByVal Parser As PCBMatrixParser, ByRef MyLine As String)
        If Parser.StartsWith(MyLine, "^\(Obs") Then
            Parser.Eat_String(MyLine, "^\(Obs")
            Parser.ReadInteger(MyLine, ObstacleNumber)

            Dim EndOfObstacleDefinition As Boolean = False
            While EndOfObstacleDefinition = False
                ' Branch order matters. Exact tags like "(NoFill)" and "(NoNet)" are tested before
                ' the "(N" prefix, and all named attributes before the generic "(a b)" vertex
                ' pattern, which would otherwise also match "(L 1)" or "(Grid 0)".
                If Parser.StartsWith(MyLine, "^\(NoFill\)") Then
                    Parser.Eat_String(MyLine, "^\(NoFill\)")
                    FillType = OrcadLayoutFillType.NoFill
                ElseIf Parser.StartsWith(MyLine, "^\(SolidFill\)") Then
                    Parser.Eat_String(MyLine, "^\(SolidFill\)")
                    FillType = OrcadLayoutFillType.SolidFill
                ElseIf Parser.StartsWith(MyLine, "^\(NoNet\)") Then
                    Parser.Eat_String(MyLine, "^\(NoNet\)")
                    Pin = 0
                ElseIf Parser.StartsWith(MyLine, "^\(N") Then
                    ReadStringAttribute(Parser, MyLine, "N", True, N)
                ElseIf Parser.StartsWith(MyLine, "^\(Uid") Then
                    Dim Temp As Integer
                    ' The Uid is read only to consume it, since Write assigns a fresh one from its
                    ' counter.
                    ReadIntegerAttribute(Parser, MyLine, "Uid", Temp)
                ElseIf Parser.StartsWith(MyLine, "^\(Detail\)") Then
                    Parser.Eat_String(MyLine, "^\(Detail\)")
                    ObstacleType = OrcadLayoutObstacleType.Detail
                ElseIf Parser.StartsWith(MyLine, "^\(CompOutline\)") Then
                    Parser.Eat_String(MyLine, "^\(CompOutline\)")
                    ObstacleType = OrcadLayoutObstacleType.CompOutline
                ElseIf Parser.StartsWith(MyLine, "^\(Keepout\)") Then
                    Parser.Eat_String(MyLine, "^\(Keepout\)")
                    ObstacleType = OrcadLayoutObstacleType.Keepout
                ElseIf Parser.StartsWith(MyLine, "^\(Text\)") Then
                    Parser.Eat_String(MyLine, "^\(Text\)")
                    ObstacleType = OrcadLayoutObstacleType.Text
                ElseIf Parser.StartsWith(MyLine, "^\(Grid") Then
                    ReadIntegerAttribute(Parser, MyLine, "Grid", Grid)
                ElseIf Parser.StartsWith(MyLine, "^\(Arc\)") Then
                    Parser.Eat_String(MyLine, "^\(Arc\)")
                    ShapeType = OrcadLayoutShapeType.Arc
                ElseIf Parser.StartsWith(MyLine, "^\(Circle\)") Then
                    Parser.Eat_String(MyLine, "^\(Circle\)")
                    ShapeType = OrcadLayoutShapeType.Circle
                ElseIf Parser.StartsWith(MyLine, "^\(Created") Then
                    ReadBooleanAttribute(Parser, MyLine, "Created", Created)
                ElseIf Parser.StartsWith(MyLine, "^\(Sym") Then
                    ReadIntegerAttribute(Parser, MyLine, "Sym", SymbolNumber)
                ElseIf Parser.StartsWith(MyLine, "^\(L") Then
                    ReadIntegerAttribute(Parser, MyLine, "L", Layer)
                ElseIf Parser.StartsWith(MyLine, "^\(W") Then
                    ReadIntegerAttribute(Parser, MyLine, "W", W)
                ElseIf Parser.StartsWith(MyLine, "^\(P") Then
                    ReadIntegerAttribute(Parser, MyLine, "P", Pin)
                ElseIf Parser.StartsWith(MyLine, "^\(.*? .*?\)") Then
                    Dim Vertex As New OrcadLayoutVertex
                    Vertex.Read(Parser, MyLine)
                    Add(Vertex)
                ElseIf Parser.StartsWith(MyLine, "^\(CCW\)") Then
                    '2008Aug01
                    Dim Vertex As New OrcadLayoutVertex
                    ' "(CCW)" and "(CW)" contain no space, so the generic vertex test misses them.
                    ' Here the vertex reader is handed the line starting at the direction tag.
                    Vertex.Read(Parser, MyLine)
                    Add(Vertex)
                ElseIf Parser.StartsWith(MyLine, "^\(CW\)") Then
                    '2008Aug01
                    Dim Vertex As New OrcadLayoutVertex
                    Vertex.Read(Parser, MyLine)
                    Add(Vertex)
                ElseIf Parser.StartsWith(MyLine, "^\)") Then
                    ' Consuming the closing ")" leaves MyLine positioned after the record for the
                    ' caller.
                    Parser.Eat_String(MyLine, "^\)")
                    EndOfObstacleDefinition = True
                Else
                    Trace.TraceError("Error. Could not parse line:" + MyLine)
                    Throw New System.Exception
                End If
            End While
        Else
            Trace.TraceError("Error. Could not locate (THRU start tag")
            Throw New System.Exception
        End If
    End Sub
    ''' <summary>
    ''' Writes one record line only when Vertexes is not Nothing; otherwise nothing is written and
    ''' both counters stay unchanged. Before each token is written, CheckCurrentChar receives it
    ''' with the current column count, and CurrentChar then grows by the token's length. For
    ''' example, number 5, no name, CurrentUID 100 and the defaults with layer 1, width 1000 and pin
    ''' 0 give "(Obs 5(Uid 100)(Detail)(NoFill)(Grid 0)(Arc)(Created)(L 1)(W 1000)(NoNet)", then the
    ''' vertices and ")".
    ''' </summary>
    Public Sub Write(ByVal ScriptStream As StreamWriter, ByRef CurrentUID As Integer, ByRef CurrentChar As Integer)
        Dim str As String

        If Vertexes Is Nothing = False Then
            str = "(Obs " & ObstacleNumber
            CheckCurrentChar(ScriptStream, str, CurrentChar)
            CurrentChar += str.Length
            ScriptStream.Write(str)

            If N Is Nothing = False Then
                str = "(N " & Chr(34) & N & Chr(34) & ")"
                CheckCurrentChar(ScriptStream, str, CurrentChar)
                CurrentChar += str.Length
                ScriptStream.Write(str)
            End If

            ' The counter is decremented after use, so successive obstacles get 100, 99, 98 and so
            ' on.
            str = "(Uid " & CurrentUID & ")"
            CheckCurrentChar(ScriptStream, str, CurrentChar)
            CurrentChar += str.Length
            ScriptStream.Write(str)

            '/2018Sep24
            CurrentUID -= 1

            ' None suppresses the type tag altogether.
            If ObstacleType <> OrcadLayoutObstacleType.None Then
                Select Case ObstacleType
                    Case OrcadLayoutObstacleType.CompOutline
                        str = "(CompOutline)"
                    Case OrcadLayoutObstacleType.Detail
                        str = "(Detail)"
                    Case OrcadLayoutObstacleType.Keepout
                        str = "(Keepout)"
                    Case OrcadLayoutObstacleType.Text
                        str = "(Text)"
                End Select
                CheckCurrentChar(ScriptStream, str, CurrentChar)
                CurrentChar += str.Length
                ScriptStream.Write(str)
            End If

            If FillType <> OrcadLayoutFillType.None Then
                Select Case FillType
                    Case OrcadLayoutFillType.NoFill
                        str = "(NoFill)"
                    Case OrcadLayoutFillType.SolidFill
                        str = "(SolidFill)"
                End Select
                CheckCurrentChar(ScriptStream, str, CurrentChar)
                CurrentChar += str.Length
                ScriptStream.Write(str)
            End If

            ' Grid is emitted unconditionally, unlike the optional tags around it.
            str = "(Grid " & Grid & ")"
            CheckCurrentChar(ScriptStream, str, CurrentChar)
            CurrentChar += str.Length
            ScriptStream.Write(str)

            ' Any shape other than None or Arc is written as "(Circle)".
            If ShapeType <> OrcadLayoutShapeType.None Then
                If ShapeType = OrcadLayoutShapeType.Arc Then
                    str = "(Arc)"
                Else
                    str = "(Circle)"
                End If
                CheckCurrentChar(ScriptStream, str, CurrentChar)
                CurrentChar += str.Length
                ScriptStream.Write(str)
            End If

            If Created = OrcadLayoutBoolean._On Then
                str = "(Created)"
                CheckCurrentChar(ScriptStream, str, CurrentChar)
                CurrentChar += str.Length
                ScriptStream.Write(str)
            End If

            If Symbol Is Nothing = False Then
                str = "(Sym " & Symbol.SymbolNumber & ")"
                CheckCurrentChar(ScriptStream, str, CurrentChar)
                CurrentChar += str.Length
                ScriptStream.Write(str)
            End If

            str = "(L " & Layer & ")"
            CheckCurrentChar(ScriptStream, str, CurrentChar)
            CurrentChar += str.Length
            ScriptStream.Write(str)

            str = "(W " & W & ")"
            CheckCurrentChar(ScriptStream, str, CurrentChar)
            CurrentChar += str.Length
            ScriptStream.Write(str)

            ' "(NoNet)" is the form Read maps back to Pin 0.
            If Pin = 0 Then
                str = "(NoNet)"
            Else
                str = "(P " & Pin & ")"
            End If
            CheckCurrentChar(ScriptStream, str, CurrentChar)
            CurrentChar += str.Length
            ScriptStream.Write(str)

            If Vertexes Is Nothing = False Then
                For Each Vertex As OrcadLayoutVertex In Vertexes
                    Vertex.Write(ScriptStream, CurrentChar)
                Next
            End If

            ' The record ends with ")" and a line break, so the column count restarts at 0.
            ScriptStream.WriteLine(")")
            CurrentChar = 0
        End If
    End Sub
    ''' <summary>
    ''' Symbol and Vertexes are assigned by reference, so the copy shares the same vertex list and
    ''' Symbol object, and Add on either one changes both. A SymbolNumber held without a Symbol is
    ''' not carried over.
    ''' </summary>
    Public Sub New(ByVal Obstacle As OrcadLayoutObstacle)
        Me.ObstacleNumber = Obstacle.ObstacleNumber
        Me.N = Obstacle.N
        Me.ObstacleType = Obstacle.ObstacleType
        Me.FillType = Obstacle.FillType
        Me.Grid = Obstacle.Grid
        Me.ShapeType = Obstacle.ShapeType
        Me.Created = Obstacle.Created
        Me.Symbol = Obstacle.Symbol
        Me.Layer = Obstacle.Layer
        Me.W = Obstacle.W
        Me.Pin = Obstacle.Pin
        Me.Vertexes = Obstacle.Vertexes
    End Sub
    ''' <summary>
    ''' Starts from the defaults of GenerateDefaultInfo; Vertexes stays Nothing until the first Add.
    ''' </summary>
    Public Sub New()
        GenerateDefaultInfo()
    End Sub

End Class
