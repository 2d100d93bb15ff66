' Holds one pad stack line: its layer, size and shape code, plus the finger, thermal, corner,
' drill and slot fields that go with the shape. The line moves between a parsed text line, an XCAM
' pad primitive, a PartData record and output text. Read takes parser tokens in a fixed,
' version-dependent order, and the two Write methods emit them in a similar order; Import builds
' the fields from XCAM circle, square and rectangle primitives, and Export copies them into
' PartData arrays at an index. Linear properties convert from ReadUnits to StoreUnits when set and
' to ExtractUnits when read, and the constructor's -1 values mark optional fields the writers
' leave out. HandleOversizedPad and HandleRoundedPad move a pad's outline into a PadsPiece list
' and shrink this line, while RemoveOversizedPad takes a matching piece's dimensions back; Option
' Compare Text makes every string comparison here case-insensitive.
Option Compare Text
Option Explicit On
Option Strict On

Imports PrilaRo
Imports XCAMDLL
''' <summary>
''' Inherits Format, ReadUnits, StoreUnits, ExtractUnits and ConvertUnits from PCBAtom, and every
''' PadsPiece created here is given those same four values.
''' </summary>
Public Class PadsStackLine
    Inherits PCBAtom

    'Property Plate
    Private psl_Layer As Integer
    ''' <summary>
    ''' Raw stack layer number as parsed or as mapped by PadsFunctions.MapPadLayer;
    ''' ConvertStackLineLayerToPieceLayer turns it into a piece layer where pieces are compared or
    ''' created.
    ''' </summary>
    Public Property Layer() As Integer
        Get
            Return psl_Layer
        End Get
        Set(ByVal Value As Integer)
            psl_Layer = Value
        End Set
    End Property

    'Property Plate
    Private psl_Size As Double
    ''' <summary>
    ''' Stored in StoreUnits: the setter treats its value as ReadUnits and the getter returns
    ''' ExtractUnits, so code that reads Size and assigns it back passes the value through both
    ''' conversions.
    ''' </summary>
    Public Property Size() As Double
        Get
            Return ConvertUnits(psl_Size, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            psl_Size = ConvertUnits(Value, ReadUnits, StoreUnits)
            ' Each Size assignment also overwrites InnerDiameter with the size in ExtractUnits, so
            ' InnerDiameter must be assigned after Size to keep its own value; Clone keeps that
            ' order.
            psl_InnerDiameter = ConvertUnits(psl_Size, StoreUnits, ExtractUnits)
        End Set
    End Property

    'Property Plate
    Private psl_Shape As PadsShapeType
    Public Property Shape() As PadsShapeType
        Get
            Return psl_Shape
        End Get
        Set(ByVal Value As PadsShapeType)
            psl_Shape = Value
        End Set
    End Property


    'Property Plate
    Private psl_CornerRadius As Double
    ''' <summary>
    ''' Kept without unit conversion; Import stores a chamfer length as a negative value and a round
    ''' corner length as positive, and the writers emit it for square and rectangular finger pads in
    ''' certain versions.
    ''' </summary>
    Public Property CornerRadius() As Double
        Get
            Return psl_CornerRadius
        End Get
        Set(ByVal Value As Double)
            psl_CornerRadius = Value
        End Set
    End Property

    'Property Plate
    Private psl_InnerDiameter As Double
    ''' <summary>
    ''' Unlike the other diameters this is held and returned without unit conversion; the Size
    ''' setter writes it in ExtractUnits, and -1 means no inner diameter is written.
    ''' </summary>
    Public Property InnerDiameter() As Double
        Get
            Return psl_InnerDiameter
        End Get
        Set(ByVal Value As Double)
            psl_InnerDiameter = Value
        End Set
    End Property

    'Property Plate
    Private psl_FingerOrientation As Double
    ''' <summary>
    ''' An angle kept without unit conversion; together with FingerLength, its -1 default keeps both
    ''' Write methods from emitting the finger fields.
    ''' </summary>
    Public Property FingerOrientation() As Double
        Get
            Return psl_FingerOrientation
        End Get
        Set(ByVal Value As Double)
            psl_FingerOrientation = Value
        End Set
    End Property

    'Property Plate
    Private psl_FingerLength As Double
    Public Property FingerLength() As Double
        Get
            Return ConvertUnits(psl_FingerLength, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            psl_FingerLength = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    'Property Plate
    Private psl_FingerOffset As Double
    Public Property FingerOffset() As Double
        Get
            Return ConvertUnits(psl_FingerOffset, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            psl_FingerOffset = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    'Property Plate
    Private psl_Drill As Double
    Public Property Drill() As Double
        Get
            Return ConvertUnits(psl_Drill, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            psl_Drill = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    'Property Plate
    Private psl_Plated As String
    ''' <summary>
    ''' Nothing unless Read_Drill found an N or P tag; Write_Drill writes only N for the newer
    ''' versions it lists.
    ''' </summary>
    Public Property Plated() As String
        Get
            Return psl_Plated
        End Get
        Set(ByVal Value As String)
            psl_Plated = Value
        End Set
    End Property

    'Property Plate
    Private psl_SlotOrientation As Double
    Public Property SlotOrientation() As Double
        Get
            Return psl_SlotOrientation
        End Get
        Set(ByVal Value As Double)
            psl_SlotOrientation = Value
        End Set
    End Property

    'Property Plate
    Private psl_SlotLength As Double
    ''' <summary>
    ''' Export copies slot data only when this is neither -1 nor 0, while both Write methods test it
    ''' together with SlotOrientation against -1.
    ''' </summary>
    Public Property SlotLength() As Double
        Get
            Return ConvertUnits(psl_SlotLength, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            psl_SlotLength = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    'Property Plate
    Private psl_SlotOffset As Double
    Public Property SlotOffset() As Double
        Get
            Return ConvertUnits(psl_SlotOffset, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            psl_SlotOffset = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    'Property Plate
    Private psl_OuterDiameter As Double
    Public Property OuterDiameter() As Double
        Get
            Return ConvertUnits(psl_OuterDiameter, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            psl_OuterDiameter = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    'Property Plate
    Private psl_SpokeAngle As Double
    Public Property SpokeAngle() As Double
        Get
            Return psl_SpokeAngle
        End Get
        Set(ByVal Value As Double)
            psl_SpokeAngle = Value
        End Set
    End Property

    'Property Plate
    Private psl_SpokeWidth As Double
    Public Property SpokeWidth() As Double
        Get
            Return ConvertUnits(psl_SpokeWidth, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            psl_SpokeWidth = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    'Property Plate
    Private psl_NumSpokes As Integer
    ''' <summary>
    ''' -1 until parsed; the thermal fields are written only when this, SpokeAngle and OuterDiameter
    ''' are all set.
    ''' </summary>
    Public Property NumSpokes() As Integer
        Get
            Return psl_NumSpokes
        End Get
        Set(ByVal Value As Integer)
            psl_NumSpokes = Value
        End Set
    End Property 

    'SetFormat
    Public Sub SetFormat(ByVal PartTypeFormat As PCBFormat)
        ' Pieces built later by the Handle methods are given this format.
        Format = PartTypeFormat
    End Sub

    'ConvertShape
    Public Function ConvertShape() As String
        ' Antipads come out as RA and SA here, the same codes the Write methods use; a shape with
        ' no case, such as DRectFinger, returns Nothing.
        ConvertShape = Nothing
        Select Case Me.Shape
            Case PadsShapeType.Round
                ConvertShape = "R"
            Case PadsShapeType.Square
                ConvertShape = "S"
            Case PadsShapeType.Annular
                ConvertShape = "A"
            Case PadsShapeType.RoundAntipad
                ConvertShape = "RA"
            Case PadsShapeType.RoundThermal
                ConvertShape = "RT"
            Case PadsShapeType.SquareAntipad
                ConvertShape = "SA"
            Case PadsShapeType.SquareThermal
                ConvertShape = "ST"
            Case PadsShapeType.Odd
                ConvertShape = "O"
            Case PadsShapeType.OvalFinger
                ConvertShape = "OF"
            Case PadsShapeType.RectFinger
                ConvertShape = "RF"
        End Select
    End Function

    'ConvertShape
    Public Function ConvertShape(ByVal pShape As PadsShapeType) As String
        ' Same mapping as the parameterless overload except antipads, which come out as circle and
        ' square, the spellings Export writes into PartData.
        ConvertShape = Nothing
        Select Case pShape
            Case PadsShapeType.Round
                ConvertShape = "R"
            Case PadsShapeType.Square
                ConvertShape = "S"
            Case PadsShapeType.Annular
                ConvertShape = "A"
            Case PadsShapeType.RoundAntipad
                ConvertShape = "circle"
            Case PadsShapeType.RoundThermal
                ConvertShape = "RT"
            Case PadsShapeType.SquareAntipad
                ConvertShape = "square"
            Case PadsShapeType.SquareThermal
                ConvertShape = "ST"
            Case PadsShapeType.Odd
                ConvertShape = "O"
            Case PadsShapeType.OvalFinger
                ConvertShape = "OF"
            Case PadsShapeType.RectFinger
                ConvertShape = "RF"
        End Select
    End Function
  

    'ConvertShape
    Public Function ConvertShape(ByVal Str As String) As PadsShapeType
        ' Accepts both antipad spellings, and under Option Compare Text lower-case codes such as
        ' rf also match; an unmatched string leaves the result at the enum's zero value.
        Select Case Str
            Case "R"
                ConvertShape = PadsShapeType.Round
            Case "S"
                ConvertShape = PadsShapeType.Square
            Case "A"
                ConvertShape = PadsShapeType.Annular
            Case "RA"
                ConvertShape = PadsShapeType.RoundAntipad
            Case "RT"
                ConvertShape = PadsShapeType.RoundThermal
            Case "SA"
                ConvertShape = PadsShapeType.SquareAntipad
            Case "ST"
                ConvertShape = PadsShapeType.SquareThermal
            Case "O"
                ConvertShape = PadsShapeType.Odd
            Case "OF"
                ConvertShape = PadsShapeType.OvalFinger
            Case "RF"
                ConvertShape = PadsShapeType.RectFinger
            Case "circle"
                ConvertShape = PadsShapeType.RoundAntipad
            Case "square"
                ConvertShape = PadsShapeType.SquareAntipad
        End Select
    End Function

    'ConvertStackLineLayerToPieceLayer
    Private Function ConvertStackLineLayerToPieceLayer(ByVal Layer As Integer) As Integer
        ' Example: stack layer -2 becomes piece layer 1, -1 becomes 0, 0 becomes 2, and layer 5
        ' stays 5; RemoveOversizedPad compares pieces against this mapped value.
        Select Case Layer
            Case -2
                Return 1
            Case -1
                Return 0
            Case 0
                Return 2
            Case Else
                Return Layer
        End Select
    End Function

    'HandleOversizedPad
    Public Sub HandleOversizedPad(ByVal X As Double, _
                                  ByVal Y As Double, _
                                  ByRef PinNumber As Integer, _
                                  ByVal Rotation As Double, _
                                  ByRef Pieces As List(Of PadsPiece), _
                                  ByVal MaxLength As Double, _
                                  ByVal MaxWidth As Double)

        ' Only square and rectangular finger pads are split off; any other shape returns without
        ' touching Pieces. MaxLength and MaxWidth are taken as inches and converted to
        ' ExtractUnits for the comparisons, matching Size and FingerLength.
        Select Case Me.Shape
            Case PadsShapeType.Square
                If Size > ConvertUnits(MaxLength, Units.Inches, ExtractUnits) Or Size > ConvertUnits(MaxWidth, Units.Inches, ExtractUnits) And Not ConvertStackLineLayerToPieceLayer(Layer) = 0 Then
                    Dim Piece As New PadsPiece(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                    ' The full-size outline goes into a new piece on the mapped layer before Size
                    ' is reduced, so the piece keeps the original dimensions.
                    Piece.CreateRect(True, ConvertStackLineLayerToPieceLayer(Layer), ConvertUnits(0.01, Units.Inches, ExtractUnits), X, Y, Size, Size, Rotation, CornerRadius, PinNumber)
                    If Pieces Is Nothing Then
                        ' Pieces is ByRef, so a list created here for a Nothing argument reaches
                        ' the caller.
                        Pieces = New List(Of PadsPiece)
                    End If
                    Pieces.Add(Piece)
                    ' The square shrinks to the smaller of the two limits: MaxLength 0.5 and
                    ' MaxWidth 0.3 give Size 0.3.
                    If MaxWidth > MaxLength Then
                        Size = MaxLength
                    Else
                        Size = MaxWidth
                    End If
                End If
            Case PadsShapeType.RectFinger
                If FingerLength > ConvertUnits(MaxLength, Units.Inches, ExtractUnits) Or Size > ConvertUnits(MaxWidth, Units.Inches, ExtractUnits) And Not ConvertStackLineLayerToPieceLayer(Layer) = 0 Then
                    Dim Piece As New PadsPiece(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                    ' The rectangle uses FingerLength as its length and Size as its width, both
                    ' read before either is clamped.
                    Piece.CreateRect(True, ConvertStackLineLayerToPieceLayer(Layer), ConvertUnits(0.01, Units.Inches, ExtractUnits), X, Y, FingerLength, Size, Rotation, CornerRadius, PinNumber)
                    If Pieces Is Nothing Then
                        Pieces = New List(Of PadsPiece)
                    End If
                    Pieces.Add(Piece)
                    ' Each dimension is clamped on its own, so a finger within its width limit
                    ' keeps its width while its length is cut.
                    If Size > MaxWidth Then
                        Size = MaxWidth
                    End If
                    If FingerLength > MaxLength Then
                        FingerLength = MaxLength
                    End If
                End If
        End Select
    End Sub

    'HandleRoundedPad
    Public Sub HandleRoundedPad(ByVal X As Double, _
                                  ByVal Y As Double, _
                                  ByRef PinNumber As Integer, _
                                  ByVal Rotation As Double, _
                                  ByRef Pieces As List(Of PadsPiece), _
                                  ByVal MaxLength As Double, _
                                  ByVal MaxWidth As Double)

        ' Only oval fingers are handled, and any other shape does nothing; MaxLength and MaxWidth
        ' are compared here without unit conversion.
        Select Case Me.Shape
            Case PadsShapeType.OvalFinger
                If CornerRadius <> 0.0 Then
                    Dim Piece As New PadsPiece(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                    ' The piece gets the full outline and the corner radius; its third argument is
                    ' 0.1 inch here, not the 0.01 inch used for oversized pads.
                    Piece.CreateRect(True, ConvertStackLineLayerToPieceLayer(Layer), ConvertUnits(0.1, Units.Inches, ExtractUnits), X, Y, FingerLength, Size, Rotation, CornerRadius, PinNumber)
                    ' Both rounded ends come off each dimension: Size 0.06, FingerLength 0.10 and
                    ' CornerRadius 0.02 leave Size 0.02 and FingerLength 0.06.
                    Size = Size - (CornerRadius * 2)
                    FingerLength = FingerLength - (CornerRadius * 2)
                    If Pieces Is Nothing Then
                        Pieces = New List(Of PadsPiece)
                    End If
                    Pieces.Add(Piece)
                End If
                
                ' The clamp runs whether or not a piece was made, so an oval finger with a zero
                ' corner radius is still held to the maximums.
                If Size > MaxWidth Then
                    Size = MaxWidth
                End If
                If FingerLength > MaxLength Then
                    FingerLength = MaxLength
                End If
                
        End Select

    End Sub
    'RemoveOversizedPad
    Public Sub RemoveOversizedPad(ByVal PinNumber As Integer, ByVal Pieces As List(Of PadsPiece))
        ' Pieces must not be Nothing, because the loop reads Pieces.Count straight away.
        Dim Index As Integer = 0
        Dim Removed As Boolean = False

        ' The loop stops after the first match, so at most one piece is removed per call.
        While Index <> Pieces.Count And Not Removed
            Dim Piece As PadsPiece = Pieces.Item(Index)
            ' A piece matches when it is a rectangle or square with a pin set, its ACPin plus one
            ' equals PinNumber, and its layer equals this line's mapped layer; for example
            ' PinNumber 5 matches ACPin 4.
            If (Piece.CheckRect Or Piece.CheckSquare) And Piece.ACPin <> -1 And Piece.ACPin + 1 = PinNumber And Me.ConvertStackLineLayerToPieceLayer(Layer) = Piece.Layer Then
                Dim Center As Coord = Piece.DetermineCenter
                ' Only a piece centred on the origin is taken back; a match at any other centre
                ' stays in the list and the search goes on.
                If Center.X = 0 And Center.Y = 0 Then
                    ' Size takes the piece's width, and a rectangular finger also takes its
                    ' length, before the piece is dropped from the list.
                    Me.Size = Piece.DetermineWidth
                    If Me.Shape = PadsShapeType.RectFinger Then
                        Me.FingerLength = Piece.DetermineLength
                    End If
                    Pieces.Remove(Piece)
                    Removed = True
                End If
            End If
            Index += 1
        End While
    End Sub

    'Import
    Public Sub Import(ByRef pData As PartData, ByVal index As Integer)

    End Sub

    ''' <summary>
    ''' Fills position index of PartData's parallel arrays; width, length, rotation and offset
    ''' values are narrowed from Double to Single by CSng.
    ''' </summary>
    Public Sub Export(ByRef pData As PartData, ByVal index As Integer)

        'Layer
        pData.int_pad_Layer_integer(index) = Me.Layer

        'Width
        pData.int_pad_width(index) = CSng(Me.Size)

        'Shape
        Select Case Me.Shape
            Case PadsShapeType.Round
                pData.int_pad_shape(index) = "R"
            Case PadsShapeType.Square
                pData.int_pad_shape(index) = "S"
            ' Finger pads store their length, orientation and offset in the general length,
            ' rotation and offset arrays.
            Case PadsShapeType.RectFinger
                pData.int_pad_length(index) = CSng(Me.FingerLength)
                pData.int_pad_rot(index) = CSng(Me.FingerOrientation)
                pData.int_pad_offset(index) = CSng(Me.FingerOffset)
                pData.int_pad_shape(index) = "RF"
            Case PadsShapeType.OvalFinger
                pData.int_pad_length(index) = CSng(Me.FingerLength)
                pData.int_pad_rot(index) = CSng(Me.FingerOrientation)
                pData.int_pad_offset(index) = CSng(Me.FingerOffset)
                pData.int_pad_shape(index) = "OF"
            ' Thermal pads also reuse the general arrays, with spoke angle as rotation, outer
            ' diameter as length and spoke width as offset, besides filling the dedicated thermal
            ' arrays.
            Case PadsShapeType.RoundThermal
                pData.int_pad_rot(index) = CSng(Me.SpokeAngle)
                pData.int_pad_length(index) =CSng(Me.OuterDiameter)
                pData.int_pad_offset(index) =CSng( Me.SpokeWidth)
                pData.int_pad_thermalinnerdiameter(index) = CSng(Me.InnerDiameter)
                pData.int_pad_thermalspokeangle(index) = CSng(Me.SpokeAngle)
                pData.int_pad_thermalouterdiameter(index) = CSng(Me.OuterDiameter)
                pData.int_pad_thermalspokewidth(index) = CSng(Me.SpokeWidth)
                pData.int_pad_thermalspokes(index) = Me.NumSpokes
                pData.int_pad_shape(index) = "RT"
            Case PadsShapeType.SquareThermal
                pData.int_pad_rot(index) = CSng(Me.SpokeAngle)
                pData.int_pad_length(index) =CSng( Me.OuterDiameter)
                pData.int_pad_offset(index) = CSng(Me.SpokeWidth)
                pData.int_pad_thermalinnerdiameter(index) = CSng(Me.InnerDiameter)
                pData.int_pad_thermalspokeangle(index) = CSng(Me.SpokeAngle)
                pData.int_pad_thermalouterdiameter(index) = CSng(Me.OuterDiameter)
                pData.int_pad_thermalspokewidth(index) = CSng(Me.SpokeWidth)
                pData.int_pad_thermalspokes(index) = Me.NumSpokes
                pData.int_pad_shape(index) = "ST"
            ' Antipads use the circle and square spellings; a shape with no case here, such as
            ' DRectFinger, gets no shape entry.
            Case PadsShapeType.RoundAntipad
                pData.int_pad_shape(index) = "circle"
            Case PadsShapeType.SquareAntipad
                pData.int_pad_shape(index) = "square"
            Case PadsShapeType.Annular
                pData.int_pad_shape(index) = "A"
            Case PadsShapeType.Odd
                pData.int_pad_shape(index) = "O"

        End Select

        'Slot
        If Me.SlotLength <> -1 And Me.SlotLength <> 0 Then
            ' Slot data is copied only when SlotLength is neither the -1 marker nor 0.
            pData.slot_rotation(index) =CSng(Me.SlotOrientation)
            pData.slot_length(index) = CSng(Me.SlotLength)
            pData.slot_offset(index) = CSng(Me.SlotOffset)
        End If
    End Sub

    'Import
    Public Sub Import(ByVal Pad As XCAMDLL.XCAMPad, ByVal Version As PadsVersion)
        ' The layer is mapped for every primitive, but primitives other than circle, square and
        ' rectangle change nothing else.
        Layer = PadsFunctions.MapPadLayer(Pad.Layer)

        Select Case Pad.Primitive.Type
            Case XCAMDLL.XCAMPrimitiveType.Circle
                Dim Circle As XCAMDLL.XCAMCircle = CType(Pad.Primitive, XCAMDLL.XCAMCircle)
                Shape = PadsShapeType.Round
                ' The Size setter treats the diameter as ReadUnits and also resets InnerDiameter.
                Size = Circle.Diameter

            Case XCAMDLL.XCAMPrimitiveType.Square
                Dim Square As XCAMDLL.XCAMSquare = CType(Pad.Primitive, XCAMDLL.XCAMSquare)
                Shape = PadsShapeType.Square

                'Ok so i hate to do if like this but man i need to make 7.5 have different behavior here then 9.5 as well as 96 and 2000 and 2005 having different behavior then the rest of the versions!!! damn it
                If (Square.CornerStyle = XCAMCornerStyle.Chamfer Or Square.CornerStyle = XCAMCornerStyle.Round) And (Version = PadsVersion.PowerPCB_V2005_0 Or Version = PadsVersion.PowerPCB_V2007_0 Or Version = PadsVersion.PowerPCB_V9_0 Or Version = PadsVersion.PowerPCB_V9_4 Or Version = PadsVersion.PowerPCB_V9_5) Then

                    ' A corner length is kept only for chamfered or round corners and only for the
                    ' 2005, 2007, 9.0, 9.4 and 9.5 targets; otherwise CornerRadius keeps whatever
                    ' value it already had.
                    CornerRadius = Square.CornerLength
                    If Square.CornerStyle = XCAMCornerStyle.Chamfer Then
                        ' Chamfers are stored as negative values: a chamfer length of 0.01 becomes
                        ' CornerRadius -0.01, while a round corner of 0.01 stays 0.01.
                        CornerRadius = CornerRadius * -1
                    End If

                End If

                Size = Square.Size

            Case XCAMDLL.XCAMPrimitiveType.Rectangle
                Dim Rect As XCAMDLL.XCAMRectangle = CType(Pad.Primitive, XCAMDLL.XCAMRectangle)

                'Set CornerRadius
                CornerRadius = Rect.CornerLength
                ' A round-cornered rectangle whose corner length exactly equals half its width
                ' becomes an oval finger: width 0.06 with corner 0.03 qualifies, while corner 0.02
                ' falls through to RectFinger.
                If Rect.CornerStyle = XCAMCornerStyle.Round And CornerRadius = Rect.Width / 2 Then
                    Shape = PadsShapeType.OvalFinger
                ElseIf Rect.CornerStyle = XCAMCornerStyle.Mixed AndAlso Not Rect.CornerStyles Is Nothing Then
                    'Check if it is a D shaped pad
                    Dim CornerString As String = ""
                    ' The corner styles become a string of S for straight and R for round; any
                    ' other style adds nothing, so the string can be shorter than the list.
                    For Each S As XCAMCornerStyle In Rect.CornerStyles
                        If S = XCAMCornerStyle.Straight Then
                            CornerString = CornerString + "S"
                        ElseIf S = XCAMCornerStyle.Round Then
                            CornerString = CornerString + "R"
                        End If
                    Next
                    If Rect.CornerLengths.Count = 4 Then
                        ' A D shape needs the pattern SRSR, with the second and fourth corner
                        ' lengths both exactly half the width; width 0.06 with those two lengths
                        ' at 0.03 gives DRectFinger.
                        If CornerString = "SRSR" And Rect.CornerLengths.Item(1) = Rect.Width / 2 And Rect.CornerLengths.Item(3) = Rect.CornerLengths.Item(1) Then
                            Shape = PadsShapeType.DRectFinger
                        Else
                            Shape = PadsShapeType.RectFinger
                        End If
                    Else
                        Shape = PadsShapeType.RectFinger
                    End If
                Else
                    Shape = PadsShapeType.RectFinger
                End If
                


                ' Round and chamfered corners reset CornerRadius from the corner length, with
                ' chamfers negated as for squares; any other style, Mixed included, keeps the
                ' unsigned length set above.
                If Rect.CornerStyle = XCAMCornerStyle.Chamfer Or Rect.CornerStyle = XCAMCornerStyle.Round Then
                    CornerRadius = Rect.CornerLength
                    If Rect.CornerStyle = XCAMCornerStyle.Chamfer Then
                        CornerRadius = CornerRadius * -1
                    End If
                End If


                ' Size holds the width and FingerLength the length, each through its converting
                ' setter, and the offset is always 0 on import.
                Size = Rect.Width
                FingerOrientation = Pad.Rotation
                FingerLength = Rect.Length
                FingerOffset = 0

                If Size > FingerLength Then 'Swap
                     ' When the width is the longer side, Size and FingerLength are passed to Swap
                     ' and the orientation turns a quarter: width 0.08 and length 0.05 at rotation
                     ' 300 give Size 0.05, FingerLength 0.08 and orientation 390 Mod 360 = 30.
                     LP_Misc.Utility.Swap(Me.Size, Me.FingerLength)


                    Me.FingerOrientation += 90

                    Me.FingerOrientation = Me.FingerOrientation Mod 360

                End If

            Case Else

        End Select

    End Sub

    'Read_Drill
    Public Function Read_Drill(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        ' Both the drill and the plated tag are optional, and the function always returns True.
        Dim ParsedD As String = ""

        'Drill
        Parser.Parse_Double(MyLine, Me.Drill, OptionalType.OptionalProp)

        'Plated
        Me.Plated = Nothing
        ' Plated is cleared first, so a line without a tag leaves it Nothing; only N or P, in
        ' either case under Option Compare Text, is kept, exactly as read.
        Parser.Parse_Tag(MyLine, ParsedD, OptionalType.OptionalProp)
        If ParsedD = "N" Then
            Me.Plated = ParsedD
        ElseIf ParsedD = "P" Then
            Me.Plated = ParsedD
        End If

        Return True
    End Function

    'Write_Drill
    Public Sub Write_Drill(ByRef StreamWrite As System.IO.StreamWriter, ByVal Version As PadsVersion)

        'Drill
        If Me.Drill <> -1 Then
            ' -1 is the constructor's marker for no drill, so nothing is written in that case.
            StreamWrite.Write(" ")
            StreamWrite.Write(System.Convert.ToString(Me.Drill))
        End If

        'Plated
        If Version = PadsVersion.PowerPCB_V9_3 Or Version = PadsVersion.PowerPCB_V2005_0 Or Version = PadsVersion.PowerPCB_V2007_0 Or Version = PadsVersion.PowerPCB_V9_0 Or Version = PadsVersion.PowerPCB_V9_4 Or Version = PadsVersion.PowerPCB_V9_5 Then
            ' For 9.3, 2005, 2007, 9.0, 9.4 and 9.5 only an N tag is written, so a P tag is
            ' dropped there; for other versions any non-empty tag is written.
            If Me.Plated <> Nothing Then
                If Me.Plated = "N" Then
                    StreamWrite.Write(" " + Me.Plated)
                End If
            End If
        Else
            If Me.Plated <> Nothing Then
                StreamWrite.Write(" " + Me.Plated)
            End If
        End If

    End Sub


    'Read
    Public Function Read(ByRef MyLine As String, _
                         ByRef Parser As PCBParser, _
                         ByVal IsVia As Boolean, _
                         ByVal Version As PadsVersion) As Boolean

        ' Each parser call consumes the next token of MyLine, so the fields must be read in this
        ' order: layer, size, shape, a square's corner radius for 2005 through 2011, the
        ' shape-dependent fields, then the slot fields for ASCII versions.
        Dim ParsedD As String = ""

        'Layer
        Parser.Parse_Integer(MyLine, Me.Layer, OptionalType.NotOptionalProp)

        'Size
        Parser.Parse_Double(MyLine, Me.Size, OptionalType.NotOptionalProp)

        'Shape
        Parser.Parse_Tag(MyLine, ParsedD, OptionalType.NotOptionalProp)
        ' An unrecognised tag gives the enum's zero value, and the branches below then follow that
        ' shape.
        Me.Shape = Me.ConvertShape(ParsedD)

        'Corner raidus for rectangular pads (V2005 & up)
        If Me.Shape = PadsShapeType.Square And (Version = PadsVersion.PowerPCB_V2005_0 Or Version = PadsVersion.PowerPCB_V2007_0 Or Version = PadsVersion.PowerPCB_V9_0 Or Version = PadsVersion.PowerPCB_V9_4) Then
            ' Read takes this radius for 2005, 2007, 9.0 and 9.4, while Import and the stream
            ' Write also include 9.5.
            Parser.Parse_Double(MyLine, Me.CornerRadius, OptionalType.NotOptionalProp)
        End If

        'Shape
        If Me.Shape = PadsShapeType.Annular Then

            'Inner Diameter
            Parser.Parse_Double(MyLine, Me.InnerDiameter, OptionalType.OptionalProp)

            'Drill
            Me.Read_Drill(MyLine, Parser)

        ElseIf Me.Shape = PadsShapeType.Round Or Me.Shape = PadsShapeType.Square Then

            'Drill
            Me.Read_Drill(MyLine, Parser)

        ElseIf Me.Shape = PadsShapeType.OvalFinger Or Me.Shape = PadsShapeType.RectFinger Then

            'Finger Orientation
            Parser.Parse_Double(MyLine, Me.FingerOrientation, OptionalType.NotOptionalProp)

            'Finger Length
            Parser.Parse_Double(MyLine, Me.FingerLength, OptionalType.NotOptionalProp)

            'Finger Offset
            Parser.Parse_Double(MyLine, Me.FingerOffset, OptionalType.NotOptionalProp)

            ' A rectangular finger's corner radius follows the finger fields in these versions.
            If Me.Shape = PadsShapeType.RectFinger And (Version = PadsVersion.PowerPCB_V2005_0 Or Version = PadsVersion.PowerPCB_V2007_0 Or Version = PadsVersion.PowerPCB_V9_0 Or Version = PadsVersion.PowerPCB_V9_4) Then
                ' This token comes before the drill, the same place the stream Write puts it for
                ' these versions.
                Parser.Parse_Double(MyLine, Me.CornerRadius, OptionalType.NotOptionalProp)
            End If

            'Drill
            Me.Read_Drill(MyLine, Parser)

        ElseIf Me.Shape = PadsShapeType.RoundThermal Or Me.Shape = PadsShapeType.SquareThermal Then

            'Thermal (Note: Angle must come before diameter for thermal annular pads and after it on all other thermal pad types.)
            If Not IsVia Then

                'Spoke Angle
                Parser.Parse_Double(MyLine, Me.SpokeAngle, OptionalType.NotOptionalProp)

                'Outer Diameter
                Parser.Parse_Double(MyLine, Me.OuterDiameter, OptionalType.NotOptionalProp)

            Else

                'Outer Diameter
                Parser.Parse_Double(MyLine, Me.OuterDiameter, OptionalType.NotOptionalProp)

                'Spoke Angle
                Parser.Parse_Double(MyLine, Me.SpokeAngle, OptionalType.NotOptionalProp)

            End If

            'Spoke width
            Parser.Parse_Double(MyLine, Me.SpokeWidth, OptionalType.NotOptionalProp)

            'Number of spokes
            Parser.Parse_Integer(MyLine, Me.NumSpokes, OptionalType.NotOptionalProp)

        End If

        ' The slot fields are optional and are read only for ASCII versions.
        If PadsFunctions.IsAscii(Version) = True Then
            'Slot Orientation
            Parser.Parse_Double(MyLine, Me.SlotOrientation, OptionalType.OptionalProp)

            'Slot Length
            Parser.Parse_Double(MyLine, Me.SlotLength, OptionalType.OptionalProp)

            'Slot Offset
            Parser.Parse_Double(MyLine, Me.SlotOffset, OptionalType.OptionalProp)

        End If

        ' Leaves MyLine holding the next input line, so the caller continues from there without
        ' reading again.
        MyLine = Parser.ReadLine

        ' Always returns True, whatever the parser found.
        Return True
    End Function

    'Write
    Public Overloads Function Write(ByVal Version As PadsVersion) As String
        ' Builds a space-separated record using CType formatting with no rounding; with matching
        ' units, a round pad on layer 1 with size 0.06 and drill 0.03 gives 1 0.06 R 0.03.
        Write = CType(Me.Layer, String) + " " + CType(Me.Size, String) + " "

        Select Case Me.Shape
            Case PadsShapeType.Round
                Write += "R"
            Case PadsShapeType.Square
                Write += "S"
            Case PadsShapeType.Annular
                Write += "A"
            Case PadsShapeType.RoundAntipad
                Write += "RA"
            Case PadsShapeType.RoundThermal
                Write += "RT"
            Case PadsShapeType.SquareAntipad
                Write += "SA"
            Case PadsShapeType.SquareThermal
                Write += "ST"
            Case PadsShapeType.Odd
                Write += "O"
            Case PadsShapeType.OvalFinger
                Write += "OF"
            Case PadsShapeType.RectFinger
                Write += "RF"

        End Select

        'Square Rectangular pad radius
        If Me.Shape = PadsShapeType.Square And (Version = PadsVersion.PowerPCB_V2005_0 Or Version = PadsVersion.PowerPCB_V2007_0 Or Version = PadsVersion.PowerPCB_V9_0 Or Version = PadsVersion.PowerPCB_V9_4) Then
            ' The square's corner radius comes right after the S code and before the drill, for
            ' 2005, 2007, 9.0 and 9.4.
            Write += " " + Me.CornerRadius.ToString
        End If

        'Shape
        If Me.Shape = PadsShapeType.Annular Then

            'Inner Diameter
            If Me.InnerDiameter <> -1 Then
                ' The inner diameter, drill and plated tag are each skipped on their own when they
                ' are unset.
                Write += " " + CType(Me.InnerDiameter, String)
            End If

            'Drill
            If Me.Drill <> -1 Then
                Write += " "
                Write += CType(Me.Drill, String)
            End If

            'Plated
            If Me.Plated <> Nothing Then
                Write += " " + Me.Plated
            End If
        ElseIf Me.Shape = PadsShapeType.Round Or Me.Shape = PadsShapeType.Square Then

            'Drill
            If Me.Drill <> -1 Then
                Write += " "
                Write += CType(Me.Drill, String)
            End If

            'Plated
            If Me.Plated <> Nothing Then
                Write += " " + Me.Plated
            End If
        ElseIf Me.Shape = PadsShapeType.OvalFinger Or Me.Shape = PadsShapeType.RectFinger Then

            'Finger layout
            If Me.FingerOrientation <> -1 And Me.FingerLength <> -1 Then

                'Finger layout
                Write += " " + CType(Me.FingerOrientation, String)
                ' Orientation and length must both be set for the three finger values to be
                ' written, and the offset goes out with them even if it was never parsed.
                Write += " " + CType(Me.FingerLength, String)
                Write += " " + CType(Me.FingerOffset, String)

            End If

            ' A rectangular finger's corner radius follows its finger fields in these versions.
            If Me.Shape = PadsShapeType.RectFinger And (Version = PadsVersion.PowerPCB_V2005_0 Or Version = PadsVersion.PowerPCB_V2007_0 Or Version = PadsVersion.PowerPCB_V9_0 Or Version = PadsVersion.PowerPCB_V9_4) Then
                Write += " " + Me.CornerRadius.ToString
            End If

            'Drill
            If Me.Drill <> -1 Then
                Write += " "
                Write += CType(Me.Drill, String)
            End If

            'Plated
            If Me.Plated <> Nothing Then
                Write += " " + Me.Plated
            End If

        ElseIf Me.Shape = PadsShapeType.RoundThermal Or Me.Shape = PadsShapeType.SquareThermal Then

            'Thermal
            If Me.SpokeAngle <> -1 And Me.OuterDiameter <> -1 And Me.NumSpokes <> -1 Then

                ' This form always writes spoke angle before outer diameter, without the via
                ' ordering the stream Write applies, and writes spoke width even if it is unset.
                Write += " " + CType(Me.SpokeAngle, String)
                Write += " " + CType(Me.OuterDiameter, String)
                Write += " " + CType(Me.SpokeWidth, String)
                Write += " " + CType(Me.NumSpokes, String)

            End If
        End If

        'Slot
        If Me.SlotOrientation <> -1 And Me.SlotLength <> -1 Then
            ' Unlike the stream Write, this form writes slots for any version once orientation and
            ' length are set.
            Write += " " + CType(Me.SlotOrientation, String)
            Write += " " + CType(Me.SlotLength, String)
            Write += " " + CType(Me.SlotOffset, String)
        End If
    End Function

    'Write
    Public Overloads Sub Write(ByRef StreamWrite As System.IO.StreamWriter, _
                               ByVal IsVia As Boolean, _
                               ByVal Version As PadsVersion)

        'Write
        StreamWrite.Write(System.Convert.ToString(Me.Layer))
        StreamWrite.Write(" ")
        ' Doubles are rounded to two places with Math.Round's default round-half-to-even, so a
        ' size of 0.125 is written as 0.12.
        StreamWrite.Write(System.Math.Round(Me.Size, 2))
        StreamWrite.Write(" ")

        Select Case Me.Shape
            Case PadsShapeType.Round
                StreamWrite.Write("R")
                ' Round pads write their drill here, square pads write it after the corner radius
                ' further down, and antipad and odd shapes never write one.
                Me.Write_Drill(StreamWrite, Version)
            Case PadsShapeType.Square
                StreamWrite.Write("S")
            Case PadsShapeType.Annular
                StreamWrite.Write("A")

                'Inner Diameter
                If Me.InnerDiameter <> -1 Then
                    StreamWrite.Write(" ")
                    ' Annular pads write the inner diameter first, then the drill and plated tag
                    ' through Write_Drill.
                    StreamWrite.Write(System.Math.Round(Me.InnerDiameter, 2))
                End If

                Me.Write_Drill(StreamWrite, Version)
            Case PadsShapeType.RoundAntipad
                StreamWrite.Write("RA")
            Case PadsShapeType.RoundThermal
                StreamWrite.Write("RT")
            Case PadsShapeType.SquareAntipad
                StreamWrite.Write("SA")
            Case PadsShapeType.SquareThermal
                StreamWrite.Write("ST")
            Case PadsShapeType.Odd
                StreamWrite.Write("O")
            Case PadsShapeType.OvalFinger
                StreamWrite.Write("OF")
            Case PadsShapeType.RectFinger
                StreamWrite.Write("RF")

        End Select

        If Me.Shape = PadsShapeType.Square Then
            '2005 Pads and 2007 Pads
            If Version = PadsVersion.PowerPCB_V2005_0 Or Version = PadsVersion.PowerPCB_V2007_0 Or Version = PadsVersion.PowerPCB_V9_0 Or Version = PadsVersion.PowerPCB_V9_4 Or Version = PadsVersion.PowerPCB_V9_5 Then
                ' The square's corner radius is written unrounded for 2005, 2007, 9.0, 9.4 and
                ' 9.5, ahead of the drill.
                StreamWrite.Write(" " + CType(Me.CornerRadius, String))

            End If
            Me.Write_Drill(StreamWrite, Version)
        ElseIf Me.Shape = PadsShapeType.OvalFinger Then
            'Finger layout
            If Me.FingerOrientation <> -1 And Me.FingerLength <> -1 Then

                'Finger layout
                StreamWrite.Write(" ")
                StreamWrite.Write(System.Math.Round(Me.FingerOrientation, 2))
                StreamWrite.Write(" ")
                StreamWrite.Write(System.Math.Round(Me.FingerLength, 2))
                StreamWrite.Write(" ")
                StreamWrite.Write(System.Math.Round(Me.FingerOffset, 2))

            End If


            Me.Write_Drill(StreamWrite, Version)
        ElseIf Me.Shape = PadsShapeType.RectFinger Then
            'On 8.0 the corner radius aka shape belongs right after RF
            If Version = PadsVersion.PowerPCB_V9_3 Then
                ' For 9.3 the rectangular finger's corner radius comes right after RF, before the
                ' finger fields; for the versions tested below it comes after them, so each
                ' version writes it at most once.
                StreamWrite.Write(" " + CType(Me.CornerRadius, String))
            End If




            'Finger layout
            If Me.FingerOrientation <> -1 And Me.FingerLength <> -1 Then

                'Finger layout
                StreamWrite.Write(" ")
                StreamWrite.Write(System.Math.Round(Me.FingerOrientation, 2))
                StreamWrite.Write(" ")
                StreamWrite.Write(System.Math.Round(Me.FingerLength, 2))
                StreamWrite.Write(" ")
                StreamWrite.Write(System.Math.Round(Me.FingerOffset, 2))
            End If

            If Version = PadsVersion.PowerPCB_V2005_0 Or Version = PadsVersion.PowerPCB_V2007_0 Or Version = PadsVersion.PowerPCB_V9_0 Or Version = PadsVersion.PowerPCB_V9_4 Or Version = PadsVersion.PowerPCB_V9_5 Then
                StreamWrite.Write(" " + CType(Me.CornerRadius, String))
            End If
            Me.Write_Drill(StreamWrite, Version)
        ElseIf Me.Shape = PadsShapeType.RoundThermal Or Me.Shape = PadsShapeType.SquareThermal Then

            'Thermal (Note: Angle must come before diameter for thermal annular pads and after it on all other thermal pad types.)
            If Me.SpokeAngle <> -1 And Me.OuterDiameter <> -1 And Me.NumSpokes <> -1 Then
                ' Non-via thermals write the angle and then the diameter, and via thermals the
                ' reverse, matching Read's IsVia branch; the spoke count is written as an
                ' unrounded integer.
                If Not IsVia Then
                    StreamWrite.Write(" ")
                    StreamWrite.Write(System.Math.Round(Me.SpokeAngle, 2))
                    StreamWrite.Write(" ")
                    StreamWrite.Write(System.Math.Round(Me.OuterDiameter, 2))
                Else
                    StreamWrite.Write(" ")
                    StreamWrite.Write(System.Math.Round(Me.OuterDiameter, 2))
                    StreamWrite.Write(" ")
                    StreamWrite.Write(System.Math.Round(Me.SpokeAngle, 2))
                End If
                StreamWrite.Write(" ")
                StreamWrite.Write(System.Math.Round(Me.SpokeWidth, 2))
                StreamWrite.Write(" ")
                StreamWrite.Write(Me.NumSpokes)
            End If
        End If

        'Slot
        If PadsFunctions.IsAscii(Version) = True Then
            ' Slots are written only for ASCII versions, and only when orientation and length are
            ' not -1.
            If Me.SlotOrientation <> -1 And Me.SlotLength <> -1 Then

                StreamWrite.Write(" ")
                StreamWrite.Write(System.Math.Round(Me.SlotOrientation, 2))
                StreamWrite.Write(" ")
                StreamWrite.Write(System.Math.Round(Me.SlotLength, 2))
                StreamWrite.Write(" ")
                StreamWrite.Write(System.Math.Round(Me.SlotOffset, 2))
            End If
        End If

        ' Each call ends the output line, so every stack line takes exactly one line of the file.
        StreamWrite.WriteLine()
    End Sub

    'Clone
    Public Sub Clone(ByVal StackLine As PadsStackLine)
        ' Units are copied before any value, so this object's converting setters use the same
        ' units the source's getters used.
        Me.Format = StackLine.Format
        Me.ReadUnits = StackLine.ReadUnits
        Me.StoreUnits = StackLine.StoreUnits
        Me.ExtractUnits = StackLine.ExtractUnits

        Me.Layer = StackLine.Layer
        ' Size is copied before InnerDiameter, so the copied inner diameter replaces the one the
        ' Size setter writes.
        Me.Size = StackLine.Size
        Me.Shape = StackLine.Shape
        Me.InnerDiameter = StackLine.InnerDiameter
        Me.FingerOrientation = StackLine.FingerOrientation
        Me.FingerLength = StackLine.FingerLength
        Me.FingerOffset = StackLine.FingerOffset
        Me.Drill = StackLine.Drill
        Me.Plated = StackLine.Plated
        Me.SlotOrientation = StackLine.SlotOrientation
        Me.SlotLength = StackLine.SlotLength
        Me.SlotOffset = StackLine.SlotOffset
        Me.OuterDiameter = StackLine.OuterDiameter
        Me.SpokeAngle = StackLine.SpokeAngle
        Me.SpokeWidth = StackLine.SpokeWidth
        Me.NumSpokes = StackLine.NumSpokes
        Me.CornerRadius = StackLine.CornerRadius
    End Sub

    'New
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        ' Optional fields start at -1, the marker the writers test in order to leave them out;
        ' Layer, Size, FingerOffset, SlotOffset, SpokeWidth and CornerRadius keep their zero
        ' defaults, and Plated stays Nothing.
        MyBase.New(Format, rUnits, sUnits, eUnits)

        ' Drill, FingerLength, OuterDiameter and SlotLength pass -1 through the unit-converting
        ' setters, so the -1 tests in the writers rely on those conversions returning -1
        ' unchanged.
        Drill = -1
        ' InnerDiameter stays -1 only until Size is first assigned.
        InnerDiameter = -1
        FingerOrientation = -1
        FingerLength = -1
        SpokeAngle = -1
        OuterDiameter = -1
        NumSpokes = -1
        SlotOrientation = -1
        SlotLength = -1
    End Sub

End Class 'PadsStackLine
