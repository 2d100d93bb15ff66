' Models one drawing piece of a part: a typed, layered outline whose geometry is an ordered list
' of PadsElement vertices, each either a plain segment point or an arc. Pieces are filled from
' three sources: Read parses a header line plus one line per element, Import copies rounded values
' out of PartData arrays, and CreateRect generates rectangle corners directly. Export classifies
' the outline as circle, square, rectangle, open line or polygon, builds the matching XCAM
' primitive and artwork, reuses an equal primitive when FindPrimitive finds one, and hangs the
' artwork on a pin when ACPin names one. Write emits the same header and element layout that Read
' consumes. Option Compare Text makes the string comparisons below case-insensitive.
Option Compare Text

Imports System.Text
Imports System.IO
Imports Geometry
Imports XCAMDLL
Imports PrilaRo

''' <summary>
''' Format, ReadUnits, StoreUnits and ExtractUnits are not declared here; they are the values handed
''' to MyBase.New, and every element and XCAM object this class creates is built from them.
''' </summary>
Public Class PadsPiece
    Inherits PCBAtom
    ''' <summary>
    ''' Piece kind; it picks the export route in Export and the tag written first by Write.
    ''' </summary>
    Private pp_Type As PadsPieceType
    Private pp_Layer As Integer
    ''' <summary>
    ''' Held as Integer although PinNumber exposes it as Double, so a fractional value is rounded
    ''' when stored.
    ''' </summary>
    Private pp_Pinnum As Integer
    ''' <summary>
    ''' Kept in StoreUnits; only the LineWidth property converts in and out of this field.
    ''' </summary>
    Private pp_LineWidth As Double
    ''' <summary>
    ''' Zero-based index into Pins.Pins, or -1 for a piece not tied to a pin. CreateRect and Import
    ''' turn one-based pin numbers into this form by subtracting 1, and each Export_ routine tests
    ''' it against the pin count before using it.
    ''' </summary>
    Private pp_ACPin As Integer
    ''' <summary>
    ''' Written by Write only for keepout pieces; the constructor gives it a default chosen by
    ''' version and output file type.
    ''' </summary>
    Private pp_Restrictions As String
    ''' <summary>
    ''' Ordered vertex list. It stays Nothing until Add or the Elements setter runs, so readers here
    ''' check for Nothing or need at least the indices they use.
    ''' </summary>
    Private pp_Elements As List(Of PadsElement)

    'PCBMatrix Specific
    Public Property Type() As PadsPieceType
        Get
            Type = pp_Type
        End Get
        Set(ByVal value As PadsPieceType)
            pp_Type = value
        End Set
    End Property

    ''' <summary>
    ''' Maps the current Type to its text tag. Any enum value without a case, Circut included, gives
    ''' "0".
    ''' </summary>
    Public Function ConvertType() As String
        Dim PieceType As String
        PieceType = "0"
        Select Case Type
            Case PadsPieceType.Open
                PieceType = "OPEN"
            Case PadsPieceType.Closed
                PieceType = "CLOSED"
            Case PadsPieceType.Circle
                PieceType = "CIRCLE"
            Case PadsPieceType.ArwLN1
                PieceType = "ARWLN1"
            Case PadsPieceType.ArwLN2
                PieceType = "ARWLN2"
            Case PadsPieceType.ArwHD1
                PieceType = "ARWHD1"
            Case PadsPieceType.ArwHD2
                PieceType = "ARWHD2"
            Case PadsPieceType.ExtLN1
                PieceType = "EXTLN1"
            Case PadsPieceType.ExtLN2
                PieceType = "EXTLN2"
            Case PadsPieceType.BasPNT
                PieceType = "BASPNT"
            Case PadsPieceType.BrdCls
                PieceType = "BRDCLS"
            Case PadsPieceType.BrdCir
                PieceType = "BRDCIR"
            Case PadsPieceType.Copcls
                PieceType = "COPCLS"
            Case PadsPieceType.Copopn
                PieceType = "COPOPN"
            Case PadsPieceType.Copcut
                PieceType = "COPCUT"
            Case PadsPieceType.Copcco
                PieceType = "COPCCO"
            Case PadsPieceType.Copcir
                PieceType = "COPCIR"
            Case PadsPieceType.Kptcls
                PieceType = "KPTCLS"
            Case PadsPieceType.Kptcir
                PieceType = "KPTCIR"
            Case PadsPieceType.Tag
                PieceType = "TAG"
        End Select
        ConvertType = PieceType
    End Function

    ''' <summary>
    ''' Same mapping as the parameterless overload, but for a caller-supplied value; the instance is
    ''' not touched.
    ''' </summary>
    Public Function ConvertType(ByVal pType As PadsPieceType) As String
        Dim PieceType As String
        PieceType = "0"
        Select Case pType
            Case PadsPieceType.Open
                PieceType = "OPEN"
            Case PadsPieceType.Closed
                PieceType = "CLOSED"
            Case PadsPieceType.Circle
                PieceType = "CIRCLE"
            Case PadsPieceType.ArwLN1
                PieceType = "ARWLN1"
            Case PadsPieceType.ArwLN2
                PieceType = "ARWLN2"
            Case PadsPieceType.ArwHD1
                PieceType = "ARWHD1"
            Case PadsPieceType.ArwHD2
                PieceType = "ARWHD2"
            Case PadsPieceType.ExtLN1
                PieceType = "EXTLN1"
            Case PadsPieceType.ExtLN2
                PieceType = "EXTLN2"
            Case PadsPieceType.BasPNT
                PieceType = "BASPNT"
            Case PadsPieceType.BrdCls
                PieceType = "BRDCLS"
            Case PadsPieceType.BrdCir
                PieceType = "BRDCIR"
            Case PadsPieceType.Copcls
                PieceType = "COPCLS"
            Case PadsPieceType.Copopn
                PieceType = "COPOPN"
            Case PadsPieceType.Copcut
                PieceType = "COPCUT"
            Case PadsPieceType.Copcco
                PieceType = "COPCCO"
            Case PadsPieceType.Copcir
                PieceType = "COPCIR"
            Case PadsPieceType.Kptcls
                PieceType = "KPTCLS"
            Case PadsPieceType.Kptcir
                PieceType = "KPTCIR"
            Case PadsPieceType.Tag
                PieceType = "TAG"
        End Select
        ConvertType = PieceType
    End Function

    ''' <summary>
    ''' Sets this piece's format and then each element's, so the elements are built and written with
    ''' the same format as their owner. With no elements only the piece changes.
    ''' </summary>
    Public Overloads Sub SetFormat(ByVal PartTypeFormat As PCBFormat)
        Dim MyElement As PadsElement

        Format = PartTypeFormat
        If Not (Elements Is Nothing) Then
            For Each MyElement In Elements
                MyElement.SetFormat(PartTypeFormat)
            Next
        End If
    End Sub

    Public Property Layer() As Integer
        Get
            Layer = pp_Layer
        End Get
        Set(ByVal value As Integer)
            pp_Layer = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes pp_Pinnum, which is unrelated to ACPin; the export code uses only ACPin.
    ''' </summary>
    Public Property PinNumber() As Double
        Get
            PinNumber = pp_Pinnum
        End Get
        Set(ByVal value As Double)
            pp_Pinnum = value
        End Set
    End Property

    ''' <summary>
    ''' The getter converts the stored value from StoreUnits to ExtractUnits and the setter converts
    ''' from ReadUnits to StoreUnits, so callers always work in read or extract units and never see
    ''' the stored value directly.
    ''' </summary>
    Public Property LineWidth() As Double
        Get
            LineWidth = ConvertUnits(pp_LineWidth, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            pp_LineWidth = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

    Public Property Restrictions() As String
        Get
            Restrictions = pp_Restrictions
        End Get
        Set(ByVal value As String)
            pp_Restrictions = value
        End Set
    End Property

    Public Property ACPin() As Integer
        Get
            ACPin = pp_ACPin
        End Get
        Set(ByVal value As Integer)
            pp_ACPin = value
        End Set
    End Property

    ''' <summary>
    ''' The setter replaces the list reference without copying, so the caller's list becomes this
    ''' piece's vertex list (CreateRect relies on this for rounded rectangles).
    ''' </summary>
    Public Property Elements() As List(Of PadsElement)
        Get
            Elements = pp_Elements
        End Get
        Set(ByVal value As List(Of PadsElement))
            pp_Elements = value
        End Set
    End Property

    ''' <summary>
    ''' Returns 0 when the list was never created, so Write can print a count for an empty piece.
    ''' </summary>
    Public Function Num_Elements() As Integer
        Num_Elements = 0
        If Not (Elements Is Nothing) Then
            Num_Elements = Elements.Count()
        End If
    End Function

    ''' <summary>
    ''' Creates the list on first use, so Import, Read and CreateRect can add vertices to a fresh
    ''' piece without any setup.
    ''' </summary>
    Public Sub Add(ByVal Element As PadsElement)
        If (Elements Is Nothing) Then
            Elements = New List(Of PadsElement)
        End If
        Elements.Add(Element)
    End Sub

    'XCAM Specific
    Private Function ConvertStringToPieceType(ByVal Tag As String) As PadsPieceType
        Dim pType As PadsPieceType

        Select Case Tag
            Case "OPEN"
                pType = PadsPieceType.Open
            Case "CLOSED"
                pType = PadsPieceType.Closed
            Case "CIRCLE"
                pType = PadsPieceType.Circle
            Case "CIRCUT"
                pType = PadsPieceType.Circut
            Case "ARWLN1"
                pType = PadsPieceType.ArwLN1
            Case "ARWLN2"
                pType = PadsPieceType.ArwLN2
            Case "ARWHD1"
                pType = PadsPieceType.ArwHD1
            Case "ARWHD2"
                pType = PadsPieceType.ArwHD2
            Case "EXTLN1"
                pType = PadsPieceType.ExtLN1
            Case "EXTLN2"
                pType = PadsPieceType.ExtLN2
            Case "BASPNT"
                pType = PadsPieceType.BasPNT
            Case "BRDCLS"
                pType = PadsPieceType.BrdCls
            Case "BRDCIR"
                pType = PadsPieceType.BrdCir
            Case "COPCLS"
                pType = PadsPieceType.Copcls
            Case "COPOPN"
                pType = PadsPieceType.Copopn
            Case "COPCUT"
                pType = PadsPieceType.Copcut
            Case "COPCCO"
                pType = PadsPieceType.Copcco
            Case "COPCIR"
                pType = PadsPieceType.Copcir
            Case "KPTCLS"
                pType = PadsPieceType.Kptcls
            Case "KPTCIR"
                pType = PadsPieceType.Kptcir
            Case "TAG"
                pType = PadsPieceType.Tag
            Case Else
                Throw New Exception() 'UNKNOWN ElementType
        End Select
        Return pType
    End Function

    Private Sub TranslateLineToElements(ByVal xVertexes As List(Of XCAMVertex), ByRef Elements As List(Of PadsElement), ByVal index As Integer)
        Dim xVertex As XCAMVertex
        Dim xVertexNext As XCAMVertex

        xVertex = xVertexes(index)
        xVertexNext = xVertexes(index + 1)
    End Sub

    Private Sub TranslateArcToElements(ByVal xVertexes As List(Of XCAMVertex), ByRef Elements As List(Of PadsElement), ByVal index As Integer)
        Dim xVertex As XCAMVertex
        Dim xVertexNext As XCAMVertex
        Dim xVertexNextNext As XCAMVertex

        xVertex = xVertexes(index)
        xVertexNext = xVertexes(index + 1)
        xVertexNextNext = xVertexes(index + 2)
    End Sub

    ''' <summary>
    ''' Turns generated vertices into elements. Null or fewer than two vertices gives Nothing;
    ''' exactly two gives two segment points. Otherwise a vertex whose second successor has a
    ''' non-zero RotationAngle starts an arc: the successor is the centre and the second successor
    ''' carries the sweep. Example A, C, B(angle 90), D(angle 0): index 0 gives an arc at A with
    ''' radius |AC| and AA 90, index jumps to 2, B becomes a segment point, and D is added after the
    ''' loop, giving Arc(A), Seg(B), Seg(D).
    ''' </summary>
    Private Function TranslateVertexesToElements(ByVal xVertexes As List(Of XCAMVertex)) As List(Of PadsElement)
        Dim xVertex As XCAMVertex
        Dim xVertexNext As XCAMVertex
        Dim xVertexNextNext As XCAMVertex
        Dim MySegment As PadsSegment = Nothing
        Dim MyArc As PadsArc
        Dim NewElements As List(Of PadsElement) = Nothing
        Dim index As Integer

        If Not (xVertexes Is Nothing) Then
            If xVertexes.Count >= 2 Then
                index = 0
                If xVertexes.Count = 2 Then
                    NewElements = New List(Of PadsElement)
                    MySegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                    MySegment.X = xVertexes(index).X
                    MySegment.Y = xVertexes(index).Y
                    NewElements.Add(MySegment)
                    MySegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                    MySegment.X = xVertexes(index + 1).X
                    MySegment.Y = xVertexes(index + 1).Y
                    NewElements.Add(MySegment)
                Else
                    ' Each pass consumes one vertex, or two when an arc uses the centre vertex, so
                    ' the loop always exits with index on the last vertex.
                    While index + 1 < xVertexes.Count
                        xVertex = xVertexes(index)
                        xVertexNext = xVertexes(index + 1)
                        If index + 2 < xVertexes.Count Then
                            xVertexNextNext = xVertexes(index + 2)
                        Else
                            xVertexNextNext = Nothing
                        End If

                        ' A missing or zero-angle lookahead means the current vertex begins a
                        ' straight run, so it is stored as a plain point.
                        If xVertexNextNext Is Nothing OrElse xVertexNextNext.RotationAngle = 0 Then
                            MySegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                            MySegment.X = xVertexes(index).X
                            MySegment.Y = xVertexes(index).Y
                            If NewElements Is Nothing Then
                                NewElements = New List(Of PadsElement)
                            End If
                            NewElements.Add(MySegment)
                        Else
                            MyArc = New PadsArc(Format, ReadUnits, StoreUnits, ExtractUnits)
                            MyArc.X = xVertex.X
                            MyArc.Y = xVertex.Y
                            Dim Radius As Double
                            ' The radius is the distance from the start vertex to the centre
                            ' vertex, which the vertex generator supplies as the second point of
                            ' each arc triple.
                            Radius = Geometry.Point.Distance(New Geometry.Point(xVertex.X, xVertex.Y), New Geometry.Point(xVertexNext.X, xVertexNext.Y))
                            ' AA is the sweep carried by the third vertex and AB is the angle the
                            ' Circle computes for the start vertex about the centre. The Circle
                            ' receives twice the radius as its third argument.
                            MyArc.AA = xVertexNextNext.RotationAngle
                            Dim CC As New Circle(xVertexNext.X, xVertexNext.Y, (Radius * 2))
                            MyArc.AB = CC.DetermineAngle(New Geometry.Point(xVertex.X, xVertex.Y))
                            ' Bounding square of the arc's full circle: the centre plus or minus
                            ' the radius on both axes. With centre (5, 5) and radius 2 that is (3,
                            ' 3) to (7, 7).
                            MyArc.AX1 = xVertexNext.X - Radius
                            MyArc.AY1 = xVertexNext.Y - Radius
                            MyArc.AX2 = xVertexNext.X + Radius
                            MyArc.AY2 = xVertexNext.Y + Radius
                            If NewElements Is Nothing Then
                                NewElements = New List(Of PadsElement)
                            End If
                            NewElements.Add(MyArc)
                            ' Skips the centre vertex. The angle-bearing vertex is not skipped; it
                            ' becomes the next current vertex, so it is stored as the point where
                            ' the arc ends.
                            index += 1
                        End If
                        index += 1
                    End While
                    ' The last vertex is added only with a zero angle; a non-zero angle means it
                    ' was already used as the sweep carrier of the final arc.
                    If xVertexes(index).RotationAngle = 0 Then
                        MySegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                        MySegment.X = xVertexes(index).X
                        MySegment.Y = xVertexes(index).Y
                        If NewElements Is Nothing Then
                            NewElements = New List(Of PadsElement)
                        End If
                        NewElements.Add(MySegment)
                    End If
                End If
            End If
        End If
        TranslateVertexesToElements = NewElements
    End Function

    ''' <summary>
    ''' Builds a rectangle piece centred on (X, Y) with Length along X and Width along Y, rotated
    ''' about its centre. Filled rectangles become Copcls and others Closed. The sharp-corner branch
    ''' appends to any existing elements, while the rounded branch replaces the whole list.
    ''' </summary>
    Public Sub CreateRect(ByVal Filled As Boolean, ByVal PieceLayer As Integer, ByVal PieceLineWidth As Double, ByVal X As Double, ByVal Y As Double, ByVal Length As Double, ByVal Width As Double, ByVal Rotation As Double, ByVal CornerRadius As Double, Optional ByVal PinNumber As Integer = -1)
        Dim MySegment As PadsSegment
        Dim xPoint As XCAMPoint
        Dim i As Integer

        If Filled Then
            Type = PadsPieceType.Copcls
        Else
            Type = PadsPieceType.Closed
        End If
        Layer = PieceLayer
        LineWidth = PieceLineWidth

        'Generate Points
        If CornerRadius <> 0 Then
            ' A non-zero corner radius hands the outline to the vertex generator with all four
            ' corners rounded, then converts its start, centre and angle triples into segments and
            ' arcs.
            Dim xVertexGen As New XCAMVertexGenerator
            Dim masterPoly As XCAMPoly = Nothing
            Dim cornerFilletList As New List(Of Boolean)
            Dim cornerStyle As XCAMCornerStyle
            Dim xVertexes As List(Of XCAMVertex)

            For i = 0 To 3
                cornerFilletList.Add(True)
            Next

            ' This vertex layout matches what TranslateVertexesToElements reads: a start point,
            ' then the centre, then the vertex that carries the angle.
            xVertexGen.Type = XCAMVertexType.StartPoint_Center_Angle_EndPoint
            cornerStyle = XCAMCornerStyle.Round
            xVertexes = xVertexGen.GenerateVertexes_4SidedShape(New XCAMPoint(X, Y), Rotation, Length, Width, cornerStyle, CornerRadius, cornerFilletList)

            Elements = TranslateVertexesToElements(xVertexes)
        Else
            ' Five points close the loop by repeating the first corner. For X=0, Y=0, Length=4,
            ' Width=2 the order is (-2,-1), (-2,1), (2,1), (2,-1), (-2,-1). The first side is
            ' vertical, which matches the second pattern tested by CheckSquare and CheckRect.
            xPoint = New XCAMPoint(X - Length / 2, Y - Width / 2)
            ' Each corner is rotated about the centre only when a rotation is given, so unrotated
            ' rectangles keep exact coordinates.
            If Rotation <> 0 Then
                xPoint.Rotate(New XCAMPoint(X, Y), Rotation)
            End If
            MySegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
            MySegment.X = xPoint.X
            MySegment.Y = xPoint.Y
            Add(MySegment)
            xPoint = New XCAMPoint(X - Length / 2, Y + Width / 2)
            If Rotation <> 0 Then
                xPoint.Rotate(New XCAMPoint(X, Y), Rotation)
            End If
            MySegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
            MySegment.X = xPoint.X
            MySegment.Y = xPoint.Y
            Add(MySegment)
            xPoint = New XCAMPoint(X + Length / 2, Y + Width / 2)
            If Rotation <> 0 Then
                xPoint.Rotate(New XCAMPoint(X, Y), Rotation)
            End If
            MySegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
            MySegment.X = xPoint.X
            MySegment.Y = xPoint.Y
            Add(MySegment)
            xPoint = New XCAMPoint(X + Length / 2, Y - Width / 2)
            If Rotation <> 0 Then
                xPoint.Rotate(New XCAMPoint(X, Y), Rotation)
            End If
            MySegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
            MySegment.X = xPoint.X
            MySegment.Y = xPoint.Y
            Add(MySegment)
            xPoint = New XCAMPoint(X - Length / 2, Y - Width / 2)
            If Rotation <> 0 Then
                xPoint.Rotate(New XCAMPoint(X, Y), Rotation)
            End If
            MySegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
            MySegment.X = xPoint.X
            MySegment.Y = xPoint.Y
            Add(MySegment)
        End If
        ' Turns the one-based pin number into the zero-based ACPin and keeps -1 for no pin.
        ' PinNumber 3 gives ACPin 2.
        ACPin = If(PinNumber = -1, -1, PinNumber - 1)
    End Sub

    ''' <summary>
    ''' Needs at least three elements, and the first three must be segments or CType throws. If the
    ''' first side is vertical its Y span is returned, otherwise the Y span of the second side. For
    ''' (-2,-1), (-2,1), (2,1) the result is 2.
    ''' </summary>
    Public Function DetermineLength() As Double
        Dim MySegment1 As PadsSegment
        Dim MySegment2 As PadsSegment
        Dim MySegment3 As PadsSegment
        Dim RecLength As Double
        MySegment1 = CType(Elements(0), PadsSegment)
        MySegment2 = CType(Elements(1), PadsSegment)
        MySegment3 = CType(Elements(2), PadsSegment)
        If MySegment1.X = MySegment2.X Then
            RecLength = Math.Abs(MySegment1.Y - MySegment2.Y)
        Else
            RecLength = Math.Abs(MySegment2.Y - MySegment3.Y)
        End If

        DetermineLength = RecLength
    End Function

    ''' <summary>
    ''' Mirror of DetermineLength on the other axis. If the first side is horizontal its X span is
    ''' used, otherwise the second side's. For (-2,-1), (-2,1), (2,1) the first side is vertical, so
    ''' the result is |-2 - 2| = 4.
    ''' </summary>
    Public Function DetermineWidth() As Double
        Dim MySegment1 As PadsSegment
        Dim MySegment2 As PadsSegment
        Dim MySegment3 As PadsSegment
        Dim RecWidth As Double
        MySegment1 = CType(Elements(0), PadsSegment)
        MySegment2 = CType(Elements(1), PadsSegment)
        MySegment3 = CType(Elements(2), PadsSegment)
        If MySegment1.Y = MySegment2.Y Then
            RecWidth = Math.Abs(MySegment1.X - MySegment2.X)
        Else
            RecWidth = Math.Abs(MySegment2.X - MySegment3.X)
        End If

        DetermineWidth = RecWidth
    End Function

    ''' <summary>
    ''' Each of the first two sides supplies one centre coordinate: a vertical side gives the Y
    ''' midpoint and a horizontal side gives the X midpoint. For (-2,-1), (-2,1), (2,1) the result
    ''' is (0, 0). Any arc among the first three elements, or a second side that is neither vertical
    ''' nor horizontal, gives Nothing.
    ''' </summary>
    Public Function DetermineCenter() As Coord
        'Determine the Center through the average of the points.
        Dim MySegment1 As PadsElement
        Dim cntrX As Double
        Dim cntrY As Double
        Dim xCoord As Coord = Nothing
        Dim boolValue As Boolean = False
        Dim Return_Coord As Coord
        Dim index As Integer = 0
        MySegment1 = Elements(0)
        Dim MySegment2 As PadsElement = Elements(1)
        Dim MySegment3 As PadsElement = Elements(2)
        If MySegment1.Type <> PadsElementType.Arc And MySegment2.Type <> PadsElementType.Arc And MySegment3.Type <> PadsElementType.Arc Then
            Dim MySeg1 As PadsSegment = CType(MySegment1, PadsSegment)
            Dim MySeg2 As PadsSegment = CType(MySegment2, PadsSegment)
            Dim MySeg3 As PadsSegment = CType(MySegment3, PadsSegment)
            If MySeg1.X = MySeg2.X Then
                cntrY = (MySeg1.Y + MySeg2.Y) / 2
            ElseIf MySeg1.Y = MySeg2.Y Then
                cntrX = (MySeg1.X + MySeg2.X) / 2
            End If
            If MySeg2.X = MySeg3.X Then
                cntrY = (MySeg2.Y + MySeg3.Y) / 2
            ElseIf MySeg2.Y = MySeg3.Y Then
                cntrX = (MySeg2.X + MySeg3.X) / 2
            Else
                Return Nothing
            End If
            ' The Coord is built with the Pads format and Mils for all three units, whatever units
            ' this piece itself uses.
            Return_Coord = New Coord(cntrX, cntrY, PCBFormat.Pads, Units.Mils, Units.Mils, Units.Mils)
        Else
            Return xCoord
        End If
        Return Return_Coord
    End Function

    ''' <summary>
    ''' Counts the non-empty tokens when the line is split on single spaces, so runs of spaces do
    ''' not add fields. "  10 20  30" splits into "", "", "10", "20", "", "30" and counts 3. Tabs
    ''' are not separators. Read uses this count to tell segment lines from arc lines.
    ''' </summary>
    Public Shared Function Calculate_Num_Fields(ByVal MyLine As String) As Integer
        Dim pStr() As String
        Dim index As Integer
        Dim Numfield As Integer

        pStr = MyLine.Split(" ")
        Numfield = 0
        For index = 1 To pStr.Length
            If pStr(index - 1) <> "" Then
                Numfield += 1
            End If
        Next
        Return Numfield
    End Function

    ''' <summary>
    ''' Linear scan that stops at the first arc. An empty list gives False, and the list must not be
    ''' Nothing.
    ''' </summary>
    Public Function CheckArc() As Boolean

        Dim i As Integer = 0
        Dim ArcCheck As Boolean = False
        While i <> Elements.Count And Not ArcCheck

            If (Elements(i).Type = PadsElementType.Arc) Then
                ArcCheck = True
            End If
            i += 1
        End While
        CheckArc = ArcCheck
    End Function

    ''' <summary>
    ''' A square needs exactly five points with no arcs, axis-aligned sides alternating in either
    ''' order (first side horizontal or first side vertical), and the last point equal to the first.
    ''' Then the X and Y spans between diagonal corners 0 and 2, rounded to 4 decimals, must match.
    ''' The Count test joined by AndAlso must stay first, because the non-short-circuit And/Or terms
    ''' index up to element 4.
    ''' </summary>
    Public Function CheckSquare() As Boolean
        Dim IsSquare As Boolean = False
        If Elements.Count = 5 AndAlso Not CheckArc() AndAlso _
           ((Elements(1).X = Elements(2).X And Elements(0).Y = Elements(1).Y And _
           Elements(3).X = Elements(4).X And Elements(2).Y = Elements(3).Y And _
           Elements(0).X = Elements(4).X And Elements(0).Y = Elements(4).Y) Or _
           (Elements(0).X = Elements(1).X And Elements(1).Y = Elements(2).Y And _
           Elements(2).X = Elements(3).X And Elements(3).Y = Elements(4).Y And _
           Elements(0).X = Elements(4).X And Elements(0).Y = Elements(4).Y)) Then

            ' Corners 0 and 2 are diagonal in both allowed orders, so their spans are the two side
            ' lengths. (0,0), (3,0), (3,3), (0,3), (0,0) gives 3 and 3.
            Dim X As Double = Math.Round(Math.Abs(Elements(0).X - Elements(2).X), 4)
            Dim Y As Double = Math.Round(Math.Abs(Elements(0).Y - Elements(2).Y), 4)
            If X = Y Then
                IsSquare = True
            End If

        End If
        Return IsSquare
    End Function
    ''' <summary>
    ''' Same outline test as CheckSquare, but the spans are rounded to 2 decimals and must differ.
    ''' </summary>
    Public Function CheckRect() As Boolean
        Dim IsRect As Boolean = False
        If Elements.Count = 5 AndAlso Not CheckArc() AndAlso _
           ((Elements(1).X = Elements(2).X And Elements(0).Y = Elements(1).Y And _
           Elements(3).X = Elements(4).X And Elements(2).Y = Elements(3).Y And _
           Elements(0).X = Elements(4).X And Elements(0).Y = Elements(4).Y) Or _
           (Elements(0).X = Elements(1).X And Elements(1).Y = Elements(2).Y And _
           Elements(2).X = Elements(3).X And Elements(3).Y = Elements(4).Y And _
           Elements(0).X = Elements(4).X And Elements(0).Y = Elements(4).Y)) Then

            ' The two rounding levels differ. Spans of 3.0001 and 3.0 are unequal at 4 decimals,
            ' so not square, and equal at 2 decimals, so not a rectangle; such an outline goes to
            ' the polygon route.
            Dim X As Double = Math.Round(Math.Abs(Elements(0).X - Elements(2).X), 2)
            Dim Y As Double = Math.Round(Math.Abs(Elements(0).Y - Elements(2).Y), 2)
            If X <> Y Then
                IsRect = True
            End If

        End If
        Return IsRect
    End Function

    ''' <summary>
    ''' Fills the piece from parallel PartData arrays. The header values come from slot index, and
    ''' the vertices come from slots index+1 through index+count of the per-vertex arrays. Elements
    ''' are appended to any already present. Coordinates and arc values are rounded to 4 decimals,
    ''' and LineWidth goes through its setter, so it is converted from ReadUnits.
    ''' </summary>
    Public Sub Import(ByVal pData As PartData, ByVal IsAssociatedCopper As Boolean, ByVal index As Integer)
        Dim i As Integer
        Dim MySegment As PadsSegment
        Dim MyArc As PadsArc
        Dim MySegmentAC As PadsSegment
        Dim MyArcAC As PadsArc

        ACPin = -1
        ' Plain drawings read the int_draw_ arrays. Associated copper reads the int_AC_draw_
        ' arrays instead and, on the line before the type, first turns its one-based pin into the
        ' zero-based ACPin.
        If IsAssociatedCopper = False Then
            Type = ConvertStringToPieceType(pData.int_draw_type(index))
            LineWidth = Math.Round(pData.int_draw_width(index), 4)
            Layer = pData.int_draw_layer_integer(index)
            For i = 1 To pData.int_draw_count(index)
                ' A vertex is a plain point when its sweep is zero or its whole bounding box is
                ' zero. Otherwise all arc fields are copied.
                If pData.int_draw_AA(index + i) = 0 Or (pData.int_draw_AX1(index + i) = 0 And pData.int_draw_AX2(index + i) = 0 And pData.int_draw_AY1(index + i) = 0 And pData.int_draw_AY2(index + i) = 0) Then
                    MySegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                    MySegment.X = Math.Round((pData.int_draw_x(index + i)), 4)
                    MySegment.Y = Math.Round((pData.int_draw_y(index + i)), 4)
                    Add(MySegment)
                Else
                    MyArc = New PadsArc((Format), ReadUnits, StoreUnits, ExtractUnits)
                    MyArc.X = Math.Round((pData.int_draw_x(index + i)), 4)
                    MyArc.Y = Math.Round((pData.int_draw_y(index + i)), 4)
                    MyArc.AA = Math.Round((pData.int_draw_AA(index + i)), 4)
                    MyArc.AB = Math.Round((pData.int_draw_AB(index + i)), 4)
                    MyArc.AX1 = Math.Round((pData.int_draw_AX1(index + i)), 4)
                    MyArc.AY1 = Math.Round((pData.int_draw_AY1(index + i)), 4)
                    MyArc.AX2 = Math.Round((pData.int_draw_AX2(index + i)), 4)
                    MyArc.AY2 = Math.Round((pData.int_draw_AY2(index + i)), 4)
                    Add(MyArc)
                End If
            Next i
        Else 'Else Filled Element is Associated with a copper so it has a Pin Number
            'SetPin#(Convert data to string values to int for AC_draw_pin)
            ACPin = CInt(pData.int_AC_draw_pin(index)) - 1
            Type = ConvertStringToPieceType(pData.int_AC_draw_type(index))
            LineWidth = Math.Round(pData.int_AC_draw_width(index), 4)
            Layer = pData.int_AC_draw_layer_integer(index)
            For i = 1 To pData.int_AC_draw_count(index)
                ' The vertex in the last slot of int_AC_draw_AA is always imported as a plain
                ' point, and its arc fields are never read.
                If (index + i + 1) <> pData.int_AC_draw_AA.Length Then
                    If pData.int_AC_draw_AA(index + i) = 0 Or (pData.int_AC_draw_AX1(index + i) = 0 And pData.int_AC_draw_AX2(index + i) = 0 And pData.int_AC_draw_AY1(index + i) = 0 And pData.int_AC_draw_AY2(index + i) = 0) Then
                        MySegmentAC = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                        MySegmentAC.X = Math.Round(pData.int_AC_draw_x(index + i), 4)
                        MySegmentAC.Y = Math.Round(pData.int_AC_draw_y(index + i), 4)
                        Add(MySegmentAC)
                    Else
                        MyArcAC = New PadsArc(Format, ReadUnits, StoreUnits, ExtractUnits)
                        MyArcAC.X = Math.Round(pData.int_AC_draw_x(index + i), 4)
                        MyArcAC.Y = Math.Round(pData.int_AC_draw_y(index + i), 4)
                        MyArcAC.AA = Math.Round(pData.int_AC_draw_AA(index + i), 4)
                        MyArcAC.AB = Math.Round(pData.int_AC_draw_AB(index + i), 4)
                        MyArcAC.AX1 = Math.Round(pData.int_AC_draw_AX1(index + i), 4)
                        MyArcAC.AY1 = Math.Round(pData.int_AC_draw_AY1(index + i), 4)
                        MyArcAC.AX2 = Math.Round(pData.int_AC_draw_AX2(index + i), 4)
                        MyArcAC.AY2 = Math.Round(pData.int_AC_draw_AY2(index + i), 4)
                        Add(MyArcAC)
                    End If
                Else
                    MySegmentAC = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                    MySegmentAC.X = Math.Round(pData.int_AC_draw_x(index + i), 4)
                    MySegmentAC.Y = Math.Round(pData.int_AC_draw_y(index + i), 4)
                    Add(MySegmentAC)
                End If
            Next i
        End If
    End Sub

    ''' <summary>
    ''' The line primitive holds only the end point relative to the start, rounded to 3 decimals,
    ''' while the artwork holds the absolute start. Start (1,1) and end (4,5) give EndPoint (3,4)
    ''' and an artwork at (1,1).
    ''' </summary>
    Private Sub ExportLine(ByRef MyLine As XCAMLine, ByRef MyLineArtwork As XCAMLineArtwork, ByVal Index As Integer, ByVal StartElement As PadsElement, ByVal EndElement As PadsElement, ByVal ExtendedLayers As Boolean)
        MyLine.EndPointX = Math.Round(EndElement.X - StartElement.X, 3)
        MyLine.EndPointY = Math.Round(EndElement.Y - StartElement.Y, 3)
        MyLineArtwork.X = Elements(Index).X                                 'PCBToXCAM Floating Point Translation Error Fix
        MyLineArtwork.Y = Elements(Index).Y                                 'PCBToXCAM Floating Point Translation Error Fix
        ' The layer is passed through MapPieceLayer with the extended-layers flag. The Primitive
        ' set on the next line may later be swapped for a shared equal primitive.
        MyLineArtwork.Layer = MapPieceLayer(Layer, ExtendedLayers)
        MyLineArtwork.Primitive = MyLine
        MyLineArtwork.LineWidth = LineWidth
    End Sub

    ''' <summary>
    ''' Converts one arc vertex into a circle primitive: AB becomes the start angle and AA the
    ''' sweep. The diameter is the bounding-box width, or its height when the width is zero; AX1=-2
    ''' and AX2=2 give 4. The arc's own format and units are used.
    ''' </summary>
    Private Function ExportCircle(ByVal Arc As PadsArc) As XCAMCircle
        Dim MyCircle As XCAMCircle
        MyCircle = New XCAMCircle(Arc.Format, Arc.ReadUnits, Arc.StoreUnits, Arc.ExtractUnits)
        MyCircle.StartAngle = Arc.AB
        MyCircle.SweepAngle = Arc.AA
        If Arc.AX2 - Arc.AX1 = 0 Then
            MyCircle.Diameter = Arc.AY2 - Arc.AY1
        Else
            MyCircle.Diameter = Arc.AX2 - Arc.AX1
        End If
        ExportCircle = MyCircle
    End Function

    ''' <summary>
    ''' Walks consecutive pairs of elements. A segment vertex becomes a line to the next vertex,
    ''' stored as a relative offset rounded to 4 decimals. An arc vertex becomes a circle built only
    ''' from its own fields. The last element adds nothing itself, so n vertices give n-1 entries:
    ''' (0,0), (3,0), (3,3) gives lines (3,0) and (0,3).
    ''' </summary>
    Private Function ExportPoly() As XCAMPoly
        Dim MyElement As PadsElement
        Dim NextElement As PadsElement
        Dim Index As Integer = 0
        Dim MyCircle As XCAMCircle = Nothing
        Dim MyLine As XCAMLine = Nothing
        Dim MyPoly As XCAMPoly = Nothing

        MyPoly = New XCAMPoly(Format, ReadUnits, StoreUnits, ExtractUnits)
        MyPoly.Closed = True 'default closed.  That is, the polygon is closed until it's set to open.
        ' The loop runs until Index+1 equals the count, so it relies on there being at least one
        ' element.
        While (Index + 1) <> Elements.Count
            MyElement = Elements(Index)
            NextElement = Elements(Index + 1)
            If MyElement.Type = PadsElementType.Arc Then
                MyCircle = ExportCircle(CType(MyElement, PadsArc))
                MyPoly.Add(MyCircle)
            ElseIf MyElement.Type = PadsElementType.Segment Then
                MyLine = New XCAMLine(Format, ReadUnits, StoreUnits, ExtractUnits)
                MyLine.EndPointX = Math.Round((NextElement.X - MyElement.X), 4)
                MyLine.EndPointY = Math.Round((NextElement.Y - MyElement.Y), 4)
                MyPoly.Add(MyLine)
            End If
            Index += 1
        End While

        ExportPoly = MyPoly
    End Function

    ''' <summary>
    ''' Wraps a polygon primitive in an artwork placed at the first vertex, the same point the
    ''' relative line offsets in ExportPoly start from.
    ''' </summary>
    Private Function ExportPolyArtwork(ByVal Poly As XCAMPoly, ByRef Pins As XCAMPins, ByVal ExtendedLayers As Boolean) As XCAMPolyArtwork
        Dim MyPolyArtwork As XCAMPolyArtwork
        Dim MyPin As XCAMPin

        MyPolyArtwork = New XCAMPolyArtwork(Format, ReadUnits, StoreUnits, ExtractUnits)
        MyPin = Nothing
        MyPolyArtwork.Filled = False
        ' Every copper type counts as filled; other types are outlines.
        If Type = PadsPieceType.Copcco Or Type = PadsPieceType.Copcir Or Type = PadsPieceType.Copcls Or Type = PadsPieceType.Copcut Or Type = PadsPieceType.Copopn Then
            MyPolyArtwork.Filled = True
        End If
        MyPolyArtwork.X = Elements(0).X                 'PCBtoXCAM Floating Point Translation Error Fix
        MyPolyArtwork.Y = Elements(0).Y                 'PCBtoXCAM Floating Point Translation Error Fix
        ' Only Kptcls goes to the keepout layer mapping; every other type uses the piece layer
        ' mapping.
        If Type <> PadsPieceType.Kptcls Then
            MyPolyArtwork.Layer = MapPieceLayer(Layer, ExtendedLayers) 'PLACED ON APROPRIATE LAYER FLOATING POINT FIX
        Else
            MyPolyArtwork.Layer = MapKeepoutLayer(Layer)
        End If
        MyPolyArtwork.LineWidth = LineWidth
        MyPolyArtwork.Primitive = Poly
        ExportPolyArtwork = MyPolyArtwork
    End Function

    ''' <summary>
    ''' Exports a two-point open piece as one line artwork. A valid ACPin moves the artwork into
    ''' pin-relative coordinates and attaches it to that pin instead of the loose Artworks list.
    ''' </summary>
    Private Sub Export_OpenLinePiece(ByRef Artworks As XCAMArtworks, ByRef Primitives As XCAMPrimitives, ByRef Pins As XCAMPins, ByVal ExtendedLayers As Boolean)
        Dim MyPrimitive As XCAMPrimitive
        Dim MyLine As XCAMLine
        Dim MyPin As XCAMPin
        Dim MyLineArtwork As XCAMLineArtwork

        MyLine = New XCAMLine(Format, ReadUnits, StoreUnits, ExtractUnits)
        MyPin = Nothing
        MyLineArtwork = New XCAMLineArtwork(Format, ReadUnits, StoreUnits, ExtractUnits)
        ExportLine(MyLine, MyLineArtwork, 0, Elements(0), Elements(1), ExtendedLayers)
        ' Both parts of the test are needed: -1 means no pin, and an index beyond the pin list is
        ' treated as no pin, leaving the artwork in absolute coordinates.
        If ACPin <> -1 AndAlso ACPin < Pins.Pins.Count Then
            MyPin = Pins.Pins(ACPin)
            MyLineArtwork.X = MyLineArtwork.X - MyPin.X
            MyLineArtwork.Y = MyLineArtwork.Y - MyPin.Y
        End If

        'OPTIMIZATION
        MyPrimitive = Primitives.FindPrimitive(MyLine)
        ' An equal primitive already in the list is reused so that identical shapes share one
        ' primitive; only a new shape is added.
        If MyPrimitive Is Nothing Then
            If Primitives Is Nothing Then
                Primitives = New XCAMPrimitives(Format, ReadUnits, StoreUnits, ExtractUnits, False)
            End If
            Primitives.Add(MyLine)
            MyLineArtwork.Primitive = MyLine
        Else
            MyLineArtwork.Primitive = MyPrimitive
        End If

        ' Artworks is created lazily and only receives artworks not owned by a pin.
        If MyPin IsNot Nothing Then
            MyPin.Add(MyLineArtwork)
        Else
            If Artworks Is Nothing Then
                Artworks = New XCAMArtworks(Format, ReadUnits, StoreUnits, ExtractUnits)
            End If
            Artworks.Add(MyLineArtwork)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as Export_OpenLinePiece, but for a multi-vertex or arc-bearing open outline
    ''' exported as a polygon.
    ''' </summary>
    Private Sub Export_OpenPolyPiece(ByRef Artworks As XCAMArtworks, ByRef Primitives As XCAMPrimitives, ByRef Pins As XCAMPins, ByVal ExtendedLayers As Boolean)
        Dim MyPrimitive As XCAMPrimitive
        Dim MyPoly As XCAMPoly
        Dim MyPolyArtwork As XCAMPolyArtwork
        Dim MyPin As XCAMPin

        MyPoly = ExportPoly()
        MyPin = Nothing
        MyPolyArtwork = ExportPolyArtwork(MyPoly, Pins, ExtendedLayers)
        If ACPin <> -1 AndAlso ACPin < Pins.Pins.Count Then
            MyPin = Pins.Pins(ACPin)
            MyPolyArtwork.X = MyPolyArtwork.X - MyPin.X
            MyPolyArtwork.Y = MyPolyArtwork.Y - MyPin.Y
        End If
        ' ExportPoly marks the polygon closed by default. It is reopened here, before the lookup
        ' and the add, so the stored or matched primitive is the open one.
        MyPoly.Closed = False

        'OPTIMIZATION
        MyPrimitive = Primitives.FindPrimitive(MyPoly)
        If MyPrimitive Is Nothing Then
            If Primitives Is Nothing Then
                Primitives = New XCAMPrimitives(Format, ReadUnits, StoreUnits, ExtractUnits, False)
            End If
            Primitives.Add(MyPoly)
            MyPolyArtwork.Primitive = MyPoly
        Else
            MyPolyArtwork.Primitive = MyPrimitive
        End If

        If MyPin IsNot Nothing Then
            MyPin.Add(MyPolyArtwork)
        Else
            If Artworks Is Nothing Then
                Artworks = New XCAMArtworks(Format, ReadUnits, StoreUnits, ExtractUnits)
            End If
            Artworks.Add(MyPolyArtwork)
        End If
    End Sub

    ''' <summary>
    ''' Only an arc-free outline of exactly two points becomes a single line; every other open
    ''' outline, arcs included, becomes an open polygon.
    ''' </summary>
    Private Sub Export_OpenPiece(ByRef Artworks As XCAMArtworks, ByRef Primitives As XCAMPrimitives, ByRef Pins As XCAMPins, ByVal ExtendedLayers As Boolean)
        Dim MyPin As XCAMPin = Nothing

        If CheckArc() = False Then
            If Elements.Count = 2 Then
                Export_OpenLinePiece(Artworks, Primitives, Pins, ExtendedLayers)
            Else 'IF Points > 2
                Export_OpenPolyPiece(Artworks, Primitives, Pins, ExtendedLayers)
            End If
        Else 'ARC OPERATIONS
            Export_OpenPolyPiece(Artworks, Primitives, Pins, ExtendedLayers)
        End If
    End Sub

    Private Sub Export_ClosedSquarePiece(ByRef Artworks As XCAMArtworks, ByRef Primitives As XCAMPrimitives, ByRef Pins As XCAMPins, ByVal ExtendedLayers As Boolean)
        Dim MyPrimitive As XCAMPrimitive
        Dim MySquare As XCAMSquare
        Dim MySquareArtwork As XCAMSquareArtwork
        Dim MyPin As XCAMPin

        'Making Square
        MySquare = New XCAMSquare(Format, ReadUnits, StoreUnits, ExtractUnits)
        MyPin = Nothing
        ' The side length is the X span between diagonal corners 0 and 2; CheckSquare has already
        ' confirmed it equals the Y span.
        MySquare.Size = Math.Round(Math.Abs(Elements(0).X - Elements(2).X), 4)
        MySquareArtwork = New XCAMSquareArtwork(Format, ReadUnits, StoreUnits, ExtractUnits)
        MySquareArtwork.Filled = False
        If Type = PadsPieceType.Copcls Then
            MySquareArtwork.Filled = True
        End If
        ' The centre is taken from the midpoints of the first two sides, whichever one of them is
        ' horizontal. For (-2,-2), (-2,2), (2,2) the first side is vertical, so X=(−2+2)/2=0 and
        ' Y=(−2+2)/2=0.
        If Elements(0).X <> Elements(1).X Then
            MySquareArtwork.X = (Elements(0).X + Elements(1).X) / 2
            MySquareArtwork.Y = (Elements(1).Y + Elements(2).Y) / 2
        Else
            MySquareArtwork.X = (Elements(1).X + Elements(2).X) / 2
            MySquareArtwork.Y = (Elements(0).Y + Elements(1).Y) / 2
        End If
        ' The pin offset is applied after the centre is found, so the artwork sits relative to the
        ' pin origin.
        If ACPin <> -1 AndAlso ACPin < Pins.Pins.Count Then
            MyPin = Pins.Pins(ACPin)
            MySquareArtwork.X = MySquareArtwork.X - MyPin.X
            MySquareArtwork.Y = MySquareArtwork.Y - MyPin.Y
        End If
        ' Closed and Copcls use the piece layer; the remaining closed type routed here, Kptcls,
        ' uses the keepout mapping.
        If Type = PadsPieceType.Closed Or Type = PadsPieceType.Copcls Then
            MySquareArtwork.Layer = MapPieceLayer(Layer, ExtendedLayers) 'PLACED ON APROPRIATE LAYER FLOATING POINT FIX
        Else
            MySquareArtwork.Layer = MapKeepoutLayer(Layer)
        End If
        MySquareArtwork.LineWidth = LineWidth

        MyPrimitive = Primitives.FindPrimitive(MySquare)
        If MyPrimitive Is Nothing Then
            If Primitives Is Nothing Then
                Primitives = New XCAMPrimitives(Format, ReadUnits, StoreUnits, ExtractUnits, False)
            End If
            Primitives.Add(MySquare)
            MySquareArtwork.Primitive = MySquare
        Else
            MySquareArtwork.Primitive = MyPrimitive
        End If

        If MyPin IsNot Nothing Then
            MyPin.Add(MySquareArtwork)
        Else
            If Artworks Is Nothing Then
                Artworks = New XCAMArtworks(Format, ReadUnits, StoreUnits, ExtractUnits)
            End If
            Artworks.Add(MySquareArtwork)
        End If
    End Sub

    ''' <summary>
    ''' Exports an axis-aligned non-square outline as a rectangle primitive: Length is the X span
    ''' and Width the Y span between corners 0 and 2. CreateRect with X=0, Y=0, Length=4, Width=2
    ''' comes back as Length 4, Width 2 and centre (0,0).
    ''' </summary>
    Private Sub Export_ClosedRectPiece(ByRef Artworks As XCAMArtworks, ByRef Primitives As XCAMPrimitives, ByRef Pins As XCAMPins, ByVal ExtendedLayers As Boolean)
        Dim MyPrimitive As XCAMPrimitive
        Dim MyRectangle As XCAMRectangle
        Dim MyRectangleArtwork As XCAMRectangleArtwork
        Dim MyPin As XCAMPin

        'NON SQUARE RECTANGLE
        MyRectangle = New XCAMRectangle(Format, ReadUnits, StoreUnits, ExtractUnits)
        MyPin = Nothing
        MyRectangle.Length = Math.Round(Math.Abs(Elements(0).X - Elements(2).X), 4)
        MyRectangle.Width = Math.Round(Math.Abs(Elements(0).Y - Elements(2).Y), 4)
        MyRectangleArtwork = New XCAMRectangleArtwork(Format, ReadUnits, StoreUnits, ExtractUnits)
        MyRectangleArtwork.Filled = False
        If Type = PadsPieceType.Copcls Then
            MyRectangleArtwork.Filled = True
        End If
        If Elements(0).X <> Elements(1).X Then
            MyRectangleArtwork.X = (Elements(0).X + Elements(1).X) / 2
            MyRectangleArtwork.Y = (Elements(1).Y + Elements(2).Y) / 2
        Else
            MyRectangleArtwork.X = (Elements(1).X + Elements(2).X) / 2
            MyRectangleArtwork.Y = (Elements(0).Y + Elements(1).Y) / 2
        End If
        If ACPin <> -1 AndAlso ACPin < Pins.Pins.Count Then
            MyPin = Pins.Pins(ACPin)
            MyRectangleArtwork.X = MyRectangleArtwork.X - MyPin.X
            MyRectangleArtwork.Y = MyRectangleArtwork.Y - MyPin.Y
        End If
        If Type <> PadsPieceType.Kptcls Then
            MyRectangleArtwork.Layer = MapPieceLayer(Layer, ExtendedLayers) 'PLACED ON APROPRIATE LAYER FLOATING POINT FIX
        Else
            MyRectangleArtwork.Layer = MapKeepoutLayer(Layer)
        End If
        MyRectangleArtwork.LineWidth = LineWidth

        MyPrimitive = Primitives.FindPrimitive(MyRectangle)
        If MyPrimitive Is Nothing Then
            If Primitives Is Nothing Then
                Primitives = New XCAMPrimitives(Format, ReadUnits, StoreUnits, ExtractUnits, False)
            End If
            Primitives.Add(MyRectangle)
            MyRectangleArtwork.Primitive = MyRectangle
        Else
            MyRectangleArtwork.Primitive = MyPrimitive
        End If

        If MyPin IsNot Nothing Then
            MyPin.Add(MyRectangleArtwork)
        Else
            If Artworks Is Nothing Then
                Artworks = New XCAMArtworks(Format, ReadUnits, StoreUnits, ExtractUnits)
            End If
            Artworks.Add(MyRectangleArtwork)
        End If
    End Sub

    ''' <summary>
    ''' Fallback for closed outlines that are not an axis-aligned square or rectangle, arcs
    ''' included. The polygon keeps the closed default set by ExportPoly.
    ''' </summary>
    Private Sub Export_ClosedPolyPiece(ByRef Artworks As XCAMArtworks, ByRef Primitives As XCAMPrimitives, ByRef Pins As XCAMPins, ByVal ExtendedLayers As Boolean)
        Dim MyPoly As XCAMPoly
        Dim MyPrimitive As XCAMPrimitive
        Dim MyPolyArtwork As XCAMPolyArtwork
        Dim MyPin As XCAMPin

        MyPoly = ExportPoly()
        MyPin = Nothing
        MyPolyArtwork = ExportPolyArtwork(MyPoly, Pins, ExtendedLayers)
        If ACPin <> -1 AndAlso ACPin < Pins.Pins.Count Then
            MyPin = Pins.Pins(ACPin)
            MyPolyArtwork.X = MyPolyArtwork.X - MyPin.X
            MyPolyArtwork.Y = MyPolyArtwork.Y - MyPin.Y
        End If
        MyPrimitive = Primitives.FindPrimitive(MyPoly)
        If MyPrimitive Is Nothing Then
            If Primitives Is Nothing Then
                Primitives = New XCAMPrimitives(Format, ReadUnits, StoreUnits, ExtractUnits, False)
            End If
            Primitives.Add(MyPoly)
            MyPolyArtwork.Primitive = MyPoly
        Else
            MyPolyArtwork.Primitive = MyPrimitive
        End If

        If MyPin IsNot Nothing Then
            MyPin.Add(MyPolyArtwork)
        Else
            If Artworks Is Nothing Then
                Artworks = New XCAMArtworks(Format, ReadUnits, StoreUnits, ExtractUnits)
            End If
            Artworks.Add(MyPolyArtwork)
        End If
    End Sub

    Private Sub Export_ClosedPiece(ByRef Artworks As XCAMArtworks, ByRef Primitives As XCAMPrimitives, ByRef Pins As XCAMPins, ByVal ExtendedLayers As Boolean)
        ' Square is tested before rectangle, so a square is never exported as a rectangle.
        If CheckSquare() Then
            Export_ClosedSquarePiece(Artworks, Primitives, Pins, ExtendedLayers)
        ElseIf CheckRect() Then
            Export_ClosedRectPiece(Artworks, Primitives, Pins, ExtendedLayers)
        Else
            Export_ClosedPolyPiece(Artworks, Primitives, Pins, ExtendedLayers)
        End If
    End Sub

    ''' <summary>
    ''' A circle piece is expected to hold two points at opposite ends of a diameter. The diameter
    ''' is their distance and the centre is their midpoint: (0,0) and (10,0) give diameter 10 at
    ''' (5,0). Only Copcir is filled, and Kptcir goes to the keepout layer.
    ''' </summary>
    Private Sub Export_CirclePiece(ByRef Artworks As XCAMArtworks, ByRef Primitives As XCAMPrimitives, ByRef Pins As XCAMPins, ByVal ExtendedLayers As Boolean)
        Dim MyPrimitive As XCAMPrimitive
        Dim MyCircle As XCAMCircle
        Dim MyCircleArtwork As XCAMCircleArtwork
        Dim MyPin As XCAMPin

        'Making Circle
        MyCircle = New XCAMCircle(Format, ReadUnits, StoreUnits, ExtractUnits)
        MyPin = Nothing
        MyCircle.Diameter = Distance(Elements(0).X, Elements(0).Y, Elements(1).X, Elements(1).Y)
        MyCircleArtwork = New XCAMCircleArtwork(Format, ReadUnits, StoreUnits, ExtractUnits)
        MyCircleArtwork.Filled = False
        If Type = PadsPieceType.Copcir Then
            MyCircleArtwork.Filled = True
        End If
        MyCircleArtwork.X = (Elements(0).X + Elements(1).X) / 2
        MyCircleArtwork.Y = (Elements(0).Y + Elements(1).Y) / 2
        If Type = PadsPieceType.Circle Or Type = PadsPieceType.Copcir Then
            MyCircleArtwork.Layer = MapPieceLayer(Layer, ExtendedLayers) 'PLACED ON APROPRIATE LAYER FLOATING POINT FIX
        Else
            MyCircleArtwork.Layer = MapKeepoutLayer(Layer)
        End If
        ' The centre is rounded to 4 decimals before the pin offset; the primitive itself is
        ' unaffected by either step.
        MyCircleArtwork.X = Math.Round(MyCircleArtwork.X, 4)
        MyCircleArtwork.Y = Math.Round(MyCircleArtwork.Y, 4)
        MyCircleArtwork.LineWidth = LineWidth

        'OPTIMIZATION
        MyPrimitive = Primitives.FindPrimitive(MyCircle)
        If MyPrimitive Is Nothing Then
            If Primitives Is Nothing Then
                Primitives = New XCAMPrimitives(Format, ReadUnits, StoreUnits, ExtractUnits, False)
            End If
            Primitives.Add(MyCircle)
            MyCircleArtwork.Primitive = MyCircle
        Else
            MyCircleArtwork.Primitive = MyPrimitive
        End If

        ' Here the pin offset comes after the primitive lookup. That order is harmless because the
        ' offset changes only the artwork position.
        If ACPin <> -1 AndAlso ACPin < Pins.Pins.Count Then
            MyPin = Pins.Pins(ACPin)
            MyCircleArtwork.X = MyCircleArtwork.X - MyPin.X
            MyCircleArtwork.Y = MyCircleArtwork.Y - MyPin.Y
        End If

        If MyPin IsNot Nothing Then
            MyPin.Add(MyCircleArtwork)
        Else
            If Artworks Is Nothing Then
                Artworks = New XCAMArtworks(Format, ReadUnits, StoreUnits, ExtractUnits)
            End If
            Artworks.Add(MyCircleArtwork)
        End If
    End Sub

    ''' <summary>
    ''' Dispatches by Type. Circle types go to the circle route, closed types to the square,
    ''' rectangle or polygon routes, and Open or Copopn to the open route. Every other type, and a
    ''' piece with no element list, exports nothing.
    ''' </summary>
    Public Shadows Sub Export(ByRef Artworks As XCAMArtworks, ByRef Primitives As XCAMPrimitives, ByRef Pins As XCAMPins, ByVal ExtendedLayers As Boolean)

        If Not (Elements Is Nothing) Then 'CHECK
            If Type = PadsPieceType.Circle Or Type = PadsPieceType.Copcir Or Type = PadsPieceType.Kptcir Then
                'CIRCLE
                Export_CirclePiece(Artworks, Primitives, Pins, ExtendedLayers)
            ElseIf Type = PadsPieceType.Closed Or Type = PadsPieceType.Copcls Or Type = PadsPieceType.Kptcls Then
                'POLYGON or Square/Rectangle
                Export_ClosedPiece(Artworks, Primitives, Pins, ExtendedLayers)
            ElseIf Type = PadsPieceType.Open Or Type = PadsPieceType.Copopn Then
                'LINE or POLYGON not closed (not squared up)
                Export_OpenPiece(Artworks, Primitives, Pins, ExtendedLayers)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Parses the header fields in order: tag, element count, line width, an extra integer for
    ''' version 9, layer, then an optional pin (library versions) or restriction string (ASCII
    ''' versions). After that it reads one element line per count. Properties passed ByRef are
    ''' copied back through their setters, so LineWidth is converted from ReadUnits. A version that
    ''' is neither library nor ASCII throws.
    ''' </summary>
    Public Overloads Function Read(ByRef MyLine As String, ByRef Parser As PCBParser, ByVal Version As PadsVersion) As Boolean
        Dim NumElements As Integer
        Dim index As Integer
        Dim TagType As String = ""
        Dim NumFields As Integer
        Dim MySegment As PadsSegment
        Dim MyArc As PadsArc
        Dim Parsed As Boolean

        Parsed = Parser.Parse_Tag(MyLine, TagType, OptionalType.NotOptionalProp)
        Type = ConvertStringToPieceType(TagType)
        Parser.Parse_Integer(MyLine, NumElements, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, LineWidth, OptionalType.NotOptionalProp)
        ' The version 9 header has an extra integer between width and layer; it is consumed here
        ' and discarded.
        If Version = PadsVersion.PowerPCB_V9_0 Then
            Dim Ver9Field As Integer
            Parser.Parse_Integer(MyLine, Ver9Field, OptionalType.NotOptionalProp)
        End If
        Parser.Parse_Integer(MyLine, Layer, OptionalType.NotOptionalProp)
        If IsLibrary(Version) Then
            Parser.Parse_Integer(MyLine, ACPin, OptionalType.OptionalProp)
        ElseIf IsAscii(Version) Then
            Parser.Parse_String(MyLine, Restrictions, StringType.NoQuotes, OptionalType.OptionalProp)
        Else
            Throw New Exception()
        End If
        ' Moves past the header before reading elements. The loop never reads another line after
        ' an element, so advancing through the lines is left to each element's Read.
        MyLine = Parser.ReadLine()
        For index = 1 To NumElements
            Parser.Eat_White_Space(MyLine)
            ' Blank lines between elements are skipped so they are not counted as elements.
            While MyLine = ""
                MyLine = Parser.ReadLine()
            End While
            ' Two or fewer fields means a plain coordinate pair; more fields are read as an arc
            ' line.
            NumFields = Calculate_Num_Fields(MyLine)
            If NumFields <= 2 Then
                MySegment = New PadsSegment(Format, ReadUnits, StoreUnits, ExtractUnits)
                MySegment.Read(MyLine, Parser)
                Add(MySegment)
            Else
                MyArc = New PadsArc(Format, ReadUnits, StoreUnits, ExtractUnits)
                MyArc.Read(MyLine, Parser)
                Add(MyArc)
            End If
        Next index
        Read = True
    End Function

    ''' <summary>
    ''' Writes the header in the same field order Read expects, then each element on its own lines.
    ''' A Closed piece with 5 elements, width 10, layer 1, no pin, not version 9, writes "CLOSED 5
    ''' 10 1 -1".
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As StreamWriter, ByVal Version As PadsVersion)
        Select Case Type
            Case PadsPieceType.Open
                StreamWrite.Write("OPEN")
            Case PadsPieceType.Closed
                StreamWrite.Write("CLOSED")
            Case PadsPieceType.Circle
                StreamWrite.Write("CIRCLE")
            Case PadsPieceType.Circut
                StreamWrite.Write("CIRCUT")
            Case PadsPieceType.ArwLN1
                StreamWrite.Write("ARWLN1")
            Case PadsPieceType.ArwLN2
                StreamWrite.Write("ARWLN2")
            Case PadsPieceType.ArwHD1
                StreamWrite.Write("ARWHD1")
            Case PadsPieceType.ArwHD2
                StreamWrite.Write("ARWHD2")
            Case PadsPieceType.ExtLN1
                StreamWrite.Write("EXTLN1")
            Case PadsPieceType.ExtLN2
                StreamWrite.Write("EXTLN2")
            Case PadsPieceType.BasPNT
                StreamWrite.Write("BASPNT")
            Case PadsPieceType.BrdCls
                StreamWrite.Write("BRDCLS")
            Case PadsPieceType.BrdCir
                StreamWrite.Write("BRDCIR")
            Case PadsPieceType.Copcls
                StreamWrite.Write("COPCLS")
            Case PadsPieceType.Copopn
                StreamWrite.Write("COPOPN")
            Case PadsPieceType.Copcut
                StreamWrite.Write("COPCUT")
            Case PadsPieceType.Copcco
                StreamWrite.Write("COPCCO")
            Case PadsPieceType.Copcir
                StreamWrite.Write("COPCIR")
            Case PadsPieceType.Kptcls
                StreamWrite.Write("KPTCLS")
            Case PadsPieceType.Kptcir
                StreamWrite.Write("KPTCIR")
            Case PadsPieceType.Tag
                StreamWrite.Write("TAG")
        End Select
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Num_Elements))

        StreamWrite.Write(" ")
        ' The width comes through the LineWidth getter, so it is written in ExtractUnits.
        StreamWrite.Write(Convert.ToString(LineWidth))
        ' A placeholder 0 fills the version 9 field that Read discards.
        If Version = PadsVersion.PowerPCB_V9_0 Then
            StreamWrite.Write(" ")
            StreamWrite.Write("0")
        End If

        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Layer))
        ' In Visual Basic a string compared with Nothing is treated as empty, so this is false for
        ' both Nothing and "". The restriction string is written only for keepout types; every
        ' other piece writes ACPin in that slot.
        If (Restrictions <> Nothing) And ((Type = PadsPieceType.Kptcir) Or (Type = PadsPieceType.Kptcls)) Then
            StreamWrite.Write(" ")
            StreamWrite.Write(Restrictions)
        Else
            StreamWrite.Write(" ")
            StreamWrite.Write(Convert.ToString(ACPin))
        End If
        StreamWrite.WriteLine()
        Dim MyElement As PadsElement
        If Not (Elements Is Nothing) Then
            For Each MyElement In Elements
                MyElement.Write(StreamWrite, Version)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Sets a default restriction string chosen by version 9 and ASCII output, and starts with no
    ''' pin. Read or Import can overwrite both afterwards.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        If IsPADSVersion9() Then
            If IsASCIIOutputFileType = False Then
                Restrictions = "94"
            Else
                Restrictions = "RCVTA"
            End If
        Else
            If IsASCIIOutputFileType = False Then
                Restrictions = "30"
            Else
                Restrictions = "RCVT"
            End If
        End If
        ACPin = -1
    End Sub

End Class
