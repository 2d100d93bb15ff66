' Converts XCAM padstacks into IPC-7x51 padstack name objects and supplies small helpers for land
' pattern counts, unit-based rounding and four-corner lists. CreateIPC7x51PadstackName asks
' CreateIPC7x51Pad for nine fixed layer names in a fixed order. Each call finds the pad, creates
' the layer-specific pad class and sets its shape from the pad's primitive, passing rectangles,
' squares and polygons to three helper subs that write into the pad they are given. The corner
' builders take and return values in north-west, north-east, south-west, south-east order. Under
' Option Compare Text, layer-name matching is case-insensitive.
Option Compare Text

Public Module XCAMFunctions
    ''' <summary>
    ''' Module fields are shared across the whole program; this flag starts as True and any caller
    ''' may change it.
    ''' </summary>
    Public CombinedPrimitives As Boolean = True
    ''' <summary>
    ''' Round corners whose length is exactly half the width make the short ends full semicircles,
    ''' so the pad becomes Oblong. For example, width 0.6 with corner length 0.3 gives Oblong, while
    ''' corner length 0.25 gives Rectangle. The Double comparison is exact. Length and Width are
    ''' copied unchanged in both cases.
    ''' </summary>
    Public Sub CreateIPC7x51RectanglePad(ByVal Pad As IPC7x51PadstackName.IPC7x51PadstackPad, ByVal xRectangle As XCAMRectangle)
        If (xRectangle.CornerStyle = XCAMCornerStyle.Round AndAlso xRectangle.Width = (xRectangle.CornerLength * 2.0)) Then
            Pad.ShapeType = IPC7x51PadstackName.IPC7x51PadstackNameFunctions.IPC7x51PadstackNameShapeType.Oblong
            Pad.Length = xRectangle.Length
            Pad.Width = xRectangle.Width
        Else
            Pad.ShapeType = IPC7x51PadstackName.IPC7x51PadstackNameFunctions.IPC7x51PadstackNameShapeType.Rectangle
            Pad.Length = xRectangle.Length
            Pad.Width = xRectangle.Width
        End If
    End Sub
    ''' <summary>
    ''' The square's side length goes into Diameter; Length and Width are not touched.
    ''' </summary>
    Public Sub CreateIPC7x51SquarePad(ByVal Pad As IPC7x51PadstackName.IPC7x51PadstackPad, ByVal xSquare As XCAMSquare)
        'IPC7x51
        Pad.ShapeType = IPC7x51PadstackName.IPC7x51PadstackNameFunctions.IPC7x51PadstackNameShapeType.Square
        Pad.Diameter = xSquare.Size
    End Sub
    ''' <summary>
    ''' Only the polygon's bounding box is used. Equal sides give a Square with that side as
    ''' Diameter; otherwise the result is a Rectangle, so extents of 1.2 by 0.8 give Length 1.2 and
    ''' Width 0.8.
    ''' </summary>
    Public Sub CreateIPC7x51PolyPad(ByVal Pad As IPC7x51PadstackName.IPC7x51PadstackPad, ByVal xPoly As XCAMPoly)
        'IPC7x51
        Dim r As RectangleF = xPoly.Extents
        If (r.Width = r.Height) Then
            Pad.ShapeType = IPC7x51PadstackName.IPC7x51PadstackNameFunctions.IPC7x51PadstackNameShapeType.Square
            Pad.Diameter = r.Width
        Else
            Pad.ShapeType = IPC7x51PadstackName.IPC7x51PadstackNameFunctions.IPC7x51PadstackNameShapeType.Rectangle
            Pad.Length = r.Width
            Pad.Width = r.Height
        End If
    End Sub
    ''' <summary>
    ''' Returns Nothing when the padstack has no pad of that name. Name is expected to be one of the
    ''' nine layer names below, because the class created for it is what places the pad on a layer.
    ''' A pad without a primitive is returned with no shape set.
    ''' </summary>
    Public Function CreateIPC7x51Pad(ByVal xPadstack As XCAMPadstack, ByVal Name As String) As IPC7x51PadstackName.IPC7x51PadstackPad
        Dim xPad As XCAMPad = xPadstack.FindPad(Name)
        If (xPad Is Nothing) Then
            Return Nothing
        Else
            Dim Pad As IPC7x51PadstackName.IPC7x51PadstackPad = Nothing
            Select Case Name
                Case "TOP"
                    Pad = New IPC7x51PadstackName.IPC7x51PadstackTopPad
                Case "INNER LAYERS"
                    Pad = New IPC7x51PadstackName.IPC7x51PadstackInnerPad
                Case "BOTTOM"
                    Pad = New IPC7x51PadstackName.IPC7x51PadstackBottomPad
                Case "SOLDERMASK TOP"
                    Pad = New IPC7x51PadstackName.IPC7x51PadstackSoldermaskTopPad
                Case "SOLDERMASK BOTTOM"
                    Pad = New IPC7x51PadstackName.IPC7x51PadstackSoldermaskBottomPad
                Case "PASTEMASK TOP"
                    Pad = New IPC7x51PadstackName.IPC7x51PadstackPastemaskTopPad
                Case "PASTEMASK BOTTOM"
                    Pad = New IPC7x51PadstackName.IPC7x51PadstackPastemaskBottomPad
                Case "ASSEMBLY TOP"
                    Pad = New IPC7x51PadstackName.IPC7x51PadstackAssemblyTopPad
                Case "ASSEMBLY BOTTOM"
                    Pad = New IPC7x51PadstackName.IPC7x51PadstackAssemblyBottomPad
            End Select
            If (xPad.Primitive Is Nothing = False) Then
                Select Case xPad.Primitive.Type
                    Case XCAMPrimitiveType.Circle
                        Pad.ShapeType = IPC7x51PadstackName.IPC7x51PadstackNameFunctions.IPC7x51PadstackNameShapeType.Circular
                        Dim xCircle As XCAMCircle = DirectCast(xPad.Primitive, XCAMCircle)
                        Pad.Diameter = xCircle.Diameter
                    Case XCAMPrimitiveType.Rectangle
                        Dim xRectangle As XCAMRectangle = DirectCast(xPad.Primitive, XCAMRectangle)
                        CreateIPC7x51RectanglePad(Pad, xRectangle)
                    Case XCAMPrimitiveType.Square
                        Dim xSquare As XCAMSquare = DirectCast(xPad.Primitive, XCAMSquare)
                        CreateIPC7x51SquarePad(Pad, xSquare)
                    Case XCAMPrimitiveType.Poly
                        Dim xPoly As XCAMPoly = DirectCast(xPad.Primitive, XCAMPoly)
                        ' The polygon is viewed as a base primitive and its Type is checked again.
                        ' A Poly goes to the extents-based conversion, Rectangle and Square are
                        ' cast and handled as at the outer level, and any other type throws.
                        Dim xPrimitive As XCAMPrimitive = xPoly
                        If xPrimitive Is Nothing = False Then
                            Select Case xPrimitive.Type
                                Case XCAMPrimitiveType.Rectangle
                                    Dim xRectangle As XCAMRectangle = DirectCast(xPrimitive, XCAMRectangle)
                                    CreateIPC7x51RectanglePad(Pad, xRectangle)
                                Case XCAMPrimitiveType.Square
                                    Dim xSquare As XCAMSquare = DirectCast(xPrimitive, XCAMSquare)
                                    CreateIPC7x51SquarePad(Pad, xSquare)
                                Case XCAMPrimitiveType.Poly
                                    CreateIPC7x51PolyPad(Pad, xPoly)
                                Case Else
                                    Throw New Exception
                            End Select
                        End If
                End Select
            End If
            Return Pad
        End If
    End Function
    ''' <summary>
    ''' Pads are added in a fixed order, TOP first and ASSEMBLY BOTTOM last, and absent layers are
    ''' skipped, so the result holds zero to nine pads.
    ''' </summary>
    Public Function CreateIPC7x51PadstackName(ByVal xPadstack As XCAMPadstack) As IPC7x51PadstackName.IPC7x51PSName
        Dim PSName As New IPC7x51PadstackName.IPC7x51PSName
        Dim Pad As IPC7x51PadstackName.IPC7x51PadstackPad = CreateIPC7x51Pad(xPadstack, "TOP")
        If (Pad Is Nothing = False) Then
            PSName.Add(Pad)
        End If

        Pad = CreateIPC7x51Pad(xPadstack, "INNER LAYERS")
        If (Pad Is Nothing = False) Then
            PSName.Add(Pad)
        End If

        ' The base-typed result is narrowed to the declared class implicitly. This works because
        ' CreateIPC7x51Pad creates exactly this class for BOTTOM, and the same pairing holds for
        ' each typed call below.
        Dim BottomPad As IPC7x51PadstackName.IPC7x51PadstackBottomPad = CreateIPC7x51Pad(xPadstack, "BOTTOM")
        If (BottomPad Is Nothing = False) Then
            PSName.Add(BottomPad)
        End If

        Dim SoldermaskTopPad As IPC7x51PadstackName.IPC7x51PadstackSoldermaskTopPad = CreateIPC7x51Pad(xPadstack, "SOLDERMASK TOP")
        If (SoldermaskTopPad Is Nothing = False) Then
            PSName.Add(SoldermaskTopPad)
        End If

        Dim SoldermaskBottomPad As IPC7x51PadstackName.IPC7x51PadstackSoldermaskBottomPad = CreateIPC7x51Pad(xPadstack, "SOLDERMASK BOTTOM")
        If (SoldermaskBottomPad Is Nothing = False) Then
            PSName.Add(SoldermaskBottomPad)
        End If

        Dim PastemaskTopPad As IPC7x51PadstackName.IPC7x51PadstackPastemaskTopPad = CreateIPC7x51Pad(xPadstack, "PASTEMASK TOP")
        If (PastemaskTopPad Is Nothing = False) Then
            PSName.Add(PastemaskTopPad)
        End If

        Dim PastemaskBottomPad As IPC7x51PadstackName.IPC7x51PadstackPastemaskBottomPad = CreateIPC7x51Pad(xPadstack, "PASTEMASK BOTTOM")
        If (PastemaskBottomPad Is Nothing = False) Then
            PSName.Add(PastemaskBottomPad)
        End If

        Dim AssemblyTopPad As IPC7x51PadstackName.IPC7x51PadstackAssemblyTopPad = CreateIPC7x51Pad(xPadstack, "ASSEMBLY TOP")
        If (AssemblyTopPad Is Nothing = False) Then
            PSName.Add(AssemblyTopPad)
        End If

        Dim AssemblyBottomPad As IPC7x51PadstackName.IPC7x51PadstackAssemblyBottomPad = CreateIPC7x51Pad(xPadstack, "ASSEMBLY BOTTOM")
        If (AssemblyBottomPad Is Nothing = False) Then
            PSName.Add(AssemblyBottomPad)
        End If
        Return PSName
    End Function
    ''' <summary>
    ''' Adds each library's NumLandPatterns to the count of top-level land patterns, treating a
    ''' Nothing collection as zero. For example, libraries with 3 and 5 plus 2 top-level patterns
    ''' give 10.
    ''' </summary>
    Public Function TotalLandPatterns(xXCAM As XCAM) As Long
        Dim Count As Long = 0
        If Not xXCAM.Libraries Is Nothing Then
            For Each xLibrary As XCAMLibrary In xXCAM.Libraries
                Count += xLibrary.NumLandPatterns
            Next
        End If
        If (xXCAM.LandPatterns Is Nothing = False) Then Count += xXCAM.LandPatterns.Count
        Return Count
    End Function
    ''' <summary>
    ''' The number of decimal places depends on the unit: 5 for millimeters and inches, 2 for mils,
    ''' 1 for microns. Math.Round rounds half to even by default, so 10.125 mils gives 10.12. Any
    ''' other Units value reaches End Function and returns 0.
    ''' </summary>
    Public Function RoundValue(ByVal Value As Double, ByVal Units As PrilaRo.Units) As Double
        Select Case Units
            Case PrilaRo.Units.Millimeters
                Return Math.Round(Value, 5)
            Case PrilaRo.Units.Mils
                Return Math.Round(Value, 2)
            Case PrilaRo.Units.Inches
                Return Math.Round(Value, 5)
            Case PrilaRo.Units.Microns
                Return Math.Round(Value, 1)
        End Select
    End Function
    ''' <summary>
    ''' The value -1.0 marks a corner as not given and becomes 0. The list always has four entries,
    ''' so (0.2, -1, -1, 0.5) gives 0.2, 0, 0, 0.5.
    ''' </summary>
    Public Function BuildCornerLengths(ByVal NorthWestCorner As Double, ByVal NorthEastCorner As Double, ByVal SouthWestCorner As Double, ByVal SouthEastCorner As Double) As List(Of Double)
        Dim Lengths As New List(Of Double)
        If NorthWestCorner <> -1.0 Then
            Lengths.Add(NorthWestCorner)
        Else
            Lengths.Add(0)
        End If
        If NorthEastCorner <> -1.0 Then
            Lengths.Add(NorthEastCorner)
        Else
            Lengths.Add(0)
        End If
        If SouthWestCorner <> -1.0 Then
            Lengths.Add(SouthWestCorner)
        Else
            Lengths.Add(0)
        End If
        If SouthEastCorner <> -1.0 Then
            Lengths.Add(SouthEastCorner)
        Else
            Lengths.Add(0)
        End If
        Return Lengths
    End Function
    ''' <summary>
    ''' Follows the same pattern as BuildCornerLengths: a None corner becomes Straight, and four
    ''' styles are always returned.
    ''' </summary>
    Public Function BuildCornerStyles(ByVal NorthWestCorner As XCAMCornerStyle, ByVal NorthEastCorner As XCAMCornerStyle, ByVal SouthWestCorner As XCAMCornerStyle, ByVal SouthEastCorner As XCAMCornerStyle) As List(Of XCAMCornerStyle)
        Dim Styles As New List(Of XCAMCornerStyle)
        If NorthWestCorner <> XCAMCornerStyle.None Then
            Styles.Add(NorthWestCorner)
        Else
            Styles.Add(XCAMCornerStyle.Straight)
        End If
        If NorthEastCorner <> XCAMCornerStyle.None Then
            Styles.Add(NorthEastCorner)
        Else
            Styles.Add(XCAMCornerStyle.Straight)
        End If
        If SouthWestCorner <> XCAMCornerStyle.None Then
            Styles.Add(SouthWestCorner)
        Else
            Styles.Add(XCAMCornerStyle.Straight)
        End If
        If SouthEastCorner <> XCAMCornerStyle.None Then
            Styles.Add(SouthEastCorner)
        Else
            Styles.Add(XCAMCornerStyle.Straight)
        End If
        Return Styles
    End Function
    ''' <summary>
    ''' Returns Nothing unless all four corners are given; a single None corner makes the whole
    ''' result Nothing. Otherwise oTrue maps to True and any other value maps to False.
    ''' </summary>
    Public Function BuildCornerSwitches(ByVal NorthWestCorner As OptionalBoolean, ByVal NorthEastCorner As OptionalBoolean, ByVal SouthWestCorner As OptionalBoolean, ByVal SouthEastCorner As OptionalBoolean) As List(Of Boolean)
        Dim Lengths As List(Of Boolean) = Nothing
        If NorthWestCorner <> OptionalBoolean.None And NorthEastCorner <> OptionalBoolean.None And SouthWestCorner <> OptionalBoolean.None And SouthEastCorner <> OptionalBoolean.None Then
            Lengths = New List(Of Boolean)
            If NorthWestCorner = OptionalBoolean.oTrue Then
                Lengths.Add(True)
            Else
                Lengths.Add(False)
            End If
            If NorthEastCorner = OptionalBoolean.oTrue Then
                Lengths.Add(True)
            Else
                Lengths.Add(False)
            End If
            If SouthWestCorner = OptionalBoolean.oTrue Then
                Lengths.Add(True)
            Else
                Lengths.Add(False)
            End If
            If SouthEastCorner = OptionalBoolean.oTrue Then
                Lengths.Add(True)
            Else
                Lengths.Add(False)
            End If
        End If
        Return Lengths
    End Function
End Module
