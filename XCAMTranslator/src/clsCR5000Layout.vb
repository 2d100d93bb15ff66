' Converts XCAM land-pattern artwork into CR5000 heelprint layout data and writes the nested
' heelprint, layout, fpadstack and pin blocks as indented, parenthesised text.
' CR5000Heelprint.Import builds a fresh CR5000HeelprintLayout. That layout walks the land
' pattern's own artworks and then each pin's artworks, turning every accepted shape into its own
' CR5000HeelprintLayoutLayer. The Write methods share one ByRef Indent counter: each writes its
' opening keyword, adds two for its children, and subtracts two before its closing parenthesis, so
' the counter ends where it started. The overloaded = operators compare by value and treat two
' Nothing references as equal, and each <> is the negation of =.
Option Strict On
Option Explicit On
Imports PrilaRo
Imports XCAMDLL
Imports ConfigDLL
Imports Geometry
Imports LP_Misc

''' <summary>
''' Holds the layout layers of one heelprint. Import fills it from a land pattern, and Write emits
''' it as a single layout block.
''' </summary>
Public Class CR5000HeelprintLayout
    Inherits PCBAtom

    ''' <summary>
    ''' Stays Nothing until the first Add. Write and the = operator treat Nothing as having no
    ''' layers.
    ''' </summary>
    Public Property LayoutLayers As List(Of CR5000HeelprintLayoutLayer)

    ''' <summary>
    ''' Creates the list on first use and appends in call order, and that order is also the order in
    ''' which the layers are written.
    ''' </summary>
    Public Sub Add(LayoutLayer As CR5000HeelprintLayoutLayer)
        If LayoutLayers Is Nothing Then LayoutLayers = New List(Of CR5000HeelprintLayoutLayer)
        LayoutLayers.Add(LayoutLayer)
    End Sub

    ''' <summary>
    ''' Only the exact name DOCUMENTATION is rejected; every other layer name passes, including an
    ''' empty one.
    ''' </summary>
    Private Function ValidLayer(Name As String) As Boolean
        If Name = "DOCUMENTATION" Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Dispatches on the artwork type and appends one new layout layer per accepted artwork. Types
    ''' not listed in the Select, and artworks on a rejected layer, add nothing.
    ''' </summary>
    Public Sub ImportArtwork(xArtwork As XCAMArtwork, Layers As CR5000FootprintLayer)

        Select Case xArtwork.Type
            Case XCAMArtworkType.Circle
                Dim xCircleArtwork As XCAMCircleArtwork = DirectCast(xArtwork, XCAMCircleArtwork)
                Dim xCircle As XCAMCircle = DirectCast(xArtwork.Primitive, XCAMCircle)

                If ValidLayer(xCircleArtwork.Layer) Then
                    Dim LayoutLayer As New CR5000HeelprintLayoutLayer(xArtwork.Format, xArtwork.ReadUnits, xArtwork.StoreUnits, xArtwork.ExtractUnits)
                    ' Courtyard, paste mask and solder mask circles are forced to line width 0 and
                    ' filled, whatever the artwork says. The circle artwork itself is passed on
                    ' instead of generated vertexes.
                    If xCircleArtwork.Layer = "COURTYARD" Or xCircleArtwork.Layer = "PASTEMASK TOP" Or xCircleArtwork.Layer = "PASTEMASK BOTTOM" Or xCircleArtwork.Layer = "SOLDERMASK TOP" Or xCircleArtwork.Layer = "SOLDERMASK BOTTOM" Then
                        LayoutLayer.Import(0, xCircleArtwork.Layer, True, xCircleArtwork, Layers)
                    Else
                        ' All other layers keep the artwork's own line width and fill flag.
                        LayoutLayer.Import(xCircleArtwork.LineWidth, xCircleArtwork.Layer, xCircleArtwork.Filled, xCircleArtwork, Layers)
                    End If
                    Add(LayoutLayer)
                End If

            Case XCAMArtworkType.Rectangle
                Dim xRectangleArtwork As XCAMRectangleArtwork = DirectCast(xArtwork, XCAMRectangleArtwork)
                Dim xRectangle As XCAMRectangle = DirectCast(xArtwork.Primitive, XCAMRectangle)

                If ValidLayer(xRectangleArtwork.Layer) Then
                    Dim VertexGenerator As New XCAMVertexGenerator
                    VertexGenerator.Type = XCAMVertexType.StartPoint_Center_Angle_EndPoint

                    ' Builds the four-sided outline around the artwork's X and Y with its
                    ' rotation. Length and Width are the two side lengths, and the corner style
                    ' settings shape the corners.
                    Dim Vertexes As List(Of XCAMVertex) = VertexGenerator.GenerateVertexes_4SidedShape(New XCAMPoint(xRectangleArtwork.X, xRectangleArtwork.Y), xRectangleArtwork.Rotation, xRectangle.Length, xRectangle.Width, xRectangle.CornerStyle, xRectangle.CornerLength, xRectangle.CornerSwitch)

                    Dim LayoutLayer As New CR5000HeelprintLayoutLayer(xArtwork.Format, xArtwork.ReadUnits, xArtwork.StoreUnits, xArtwork.ExtractUnits)
                    ' Same override as for circles: the five courtyard and mask layers get width 0
                    ' and fill True.
                    If xRectangleArtwork.Layer = "COURTYARD" Or xRectangleArtwork.Layer = "PASTEMASK TOP" Or xRectangleArtwork.Layer = "PASTEMASK BOTTOM" Or xRectangleArtwork.Layer = "SOLDERMASK TOP" Or xRectangleArtwork.Layer = "SOLDERMASK BOTTOM" Then
                        LayoutLayer.Import(0, xRectangleArtwork.Layer, True, Vertexes, Layers)
                    Else
                        LayoutLayer.Import(xRectangleArtwork.LineWidth, xRectangleArtwork.Layer, xRectangleArtwork.Filled, Vertexes, Layers)
                    End If
                    Add(LayoutLayer)
                End If

            Case XCAMArtworkType.Square
                Dim xSquareArtwork As XCAMSquareArtwork = DirectCast(xArtwork, XCAMSquareArtwork)
                Dim xSquare As XCAMSquare = DirectCast(xArtwork.Primitive, XCAMSquare)

                If ValidLayer(xSquareArtwork.Layer) Then
                    Dim VertexGenerator As New XCAMVertexGenerator
                    VertexGenerator.Type = XCAMVertexType.StartPoint_Center_Angle_EndPoint

                    ' A square reuses the four-sided generator with Size passed for both sides, so
                    ' Size 2 gives the same outline as a 2 by 2 rectangle with the same corner
                    ' settings.
                    Dim Vertexes As List(Of XCAMVertex) = VertexGenerator.GenerateVertexes_4SidedShape(New XCAMPoint(xSquareArtwork.X, xSquareArtwork.Y), xSquareArtwork.Rotation, xSquare.Size, xSquare.Size, xSquare.CornerStyle, xSquare.CornerLength, xSquare.CornerSwitch)

                    Dim LayoutLayer As New CR5000HeelprintLayoutLayer(xArtwork.Format, xArtwork.ReadUnits, xArtwork.StoreUnits, xArtwork.ExtractUnits)
                    If xSquareArtwork.Layer = "COURTYARD" Or xSquareArtwork.Layer = "PASTEMASK TOP" Or xSquareArtwork.Layer = "PASTEMASK BOTTOM" Or xSquareArtwork.Layer = "SOLDERMASK TOP" Or xSquareArtwork.Layer = "SOLDERMASK BOTTOM" Then
                        LayoutLayer.Import(0, xSquareArtwork.Layer, True, Vertexes, Layers)
                    Else
                        LayoutLayer.Import(xSquareArtwork.LineWidth, xSquareArtwork.Layer, xSquareArtwork.Filled, Vertexes, Layers)
                    End If
                    Add(LayoutLayer)
                End If

            Case XCAMArtworkType.Line
                Dim xLineArtwork As XCAMLineArtwork = DirectCast(xArtwork, XCAMLineArtwork)
                Dim xLine As XCAMLine = DirectCast(xArtwork.Primitive, XCAMLine)

                ' Lines are dropped on COURTYARD as well as on DOCUMENTATION. Unlike the closed
                ' shapes, they get no width override on the mask layers.
                If ValidLayer(xLineArtwork.Layer) And xLineArtwork.Layer <> "COURTYARD" Then
                    Dim VertexGenerator As New XCAMVertexGenerator
                    VertexGenerator.Type = XCAMVertexType.StartPoint_Center_Angle_EndPoint

                    ' The segment runs from the artwork's X and Y to the primitive's end point,
                    ' and the generator applies the artwork rotation.
                    Dim Vertexes As List(Of XCAMVertex) = VertexGenerator.GenerateVertexes_Line(New XCAMPoint(xLineArtwork.X, xLineArtwork.Y), New XCAMPoint(xLine.EndPointX, xLine.EndPointY), xLineArtwork.Rotation)

                    Dim LayoutLayer As New CR5000HeelprintLayoutLayer(xArtwork.Format, xArtwork.ReadUnits, xArtwork.StoreUnits, xArtwork.ExtractUnits)
                    ' A line is always imported unfilled, with its own line width.
                    LayoutLayer.Import(xLineArtwork.LineWidth, xLineArtwork.Layer, False, Vertexes, Layers)
                    Add(LayoutLayer)
                End If

            Case XCAMArtworkType.Poly
                Dim xPolyArtwork As XCAMPolyArtwork = DirectCast(xArtwork, XCAMPolyArtwork)
                Dim xPoly As XCAMPoly = DirectCast(xArtwork.Primitive, XCAMPoly)

                If ValidLayer(xPolyArtwork.Layer) Then
                    Dim VertexGenerator As New XCAMVertexGenerator
                    VertexGenerator.Type = XCAMVertexType.StartPoint_Center_Angle_EndPoint

                    ' Unlike the other shapes, the poly generator also receives the artwork's
                    ' original line width and fill flag. It gets them even on the layers where the
                    ' Import call below is given 0 and True instead.
                    Dim Vertexes As List(Of XCAMVertex) = VertexGenerator.GenerateVertexes_Poly(New XCAMPoint(xPolyArtwork.X, xPolyArtwork.Y), xPolyArtwork.Rotation, xPoly, xPolyArtwork.LineWidth, xPolyArtwork.Filled)

                    Dim LayoutLayer As New CR5000HeelprintLayoutLayer(xArtwork.Format, xArtwork.ReadUnits, xArtwork.StoreUnits, xArtwork.ExtractUnits)
                    If xPolyArtwork.Layer = "COURTYARD" Or xPolyArtwork.Layer = "PASTEMASK TOP" Or xPolyArtwork.Layer = "PASTEMASK BOTTOM" Or xPolyArtwork.Layer = "SOLDERMASK TOP" Or xPolyArtwork.Layer = "SOLDERMASK BOTTOM" Then
                        LayoutLayer.Import(0, xPolyArtwork.Layer, True, Vertexes, Layers)
                    Else
                        LayoutLayer.Import(xPolyArtwork.LineWidth, xPolyArtwork.Layer, xPolyArtwork.Filled, Vertexes, Layers)
                    End If
                    Add(LayoutLayer)
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Imports the land pattern's own artworks first and then the pins' artworks, so pin shapes
    ''' follow the outline shapes in LayoutLayers and in the written file. A missing collection at
    ''' either level is skipped.
    ''' </summary>
    Public Sub Import(xLandPattern As XCAMLandPattern, Layers As CR5000FootprintLayer)
        If xLandPattern.Artworks IsNot Nothing AndAlso xLandPattern.Artworks.Artworks IsNot Nothing Then
            For Each xArtwork In xLandPattern.Artworks.Artworks
                ImportArtwork(xArtwork, Layers)
            Next
        End If

        If xLandPattern.Pins IsNot Nothing AndAlso xLandPattern.Pins.Pins IsNot Nothing Then
            ' Each pin's artwork collection is checked separately, so a pin with no artworks is
            ' passed over without ending the loop.
            For Each xPin As XCAMPin In xLandPattern.Pins.Pins
                If xPin.Artworks IsNot Nothing Then
                    For Each xArtwork In xPin.Artworks
                        ' Only rectangle, square, circle and poly pin artworks are considered; a
                        ' line artwork on a pin is never imported here.
                        Select Case xArtwork.Type
                            Case XCAMArtworkType.Rectangle
                                Dim xRectangle As XCAMRectangleArtwork = DirectCast(xArtwork, XCAMRectangleArtwork)
                                ' Pin shapes on TOP or BOTTOM are left out of the layout. Any
                                ' other layer goes through ImportArtwork, which still applies the
                                ' DOCUMENTATION filter and the mask overrides.
                                If xRectangle.Layer <> "TOP" And xRectangle.Layer <> "BOTTOM" Then
                                    ImportArtwork(xArtwork, Layers)
                                End If

                            Case XCAMArtworkType.Square
                                Dim xSquare As XCAMSquareArtwork = DirectCast(xArtwork, XCAMSquareArtwork)
                                If xSquare.Layer <> "TOP" And xSquare.Layer <> "BOTTOM" Then
                                    ImportArtwork(xArtwork, Layers)
                                End If

                            Case XCAMArtworkType.Circle
                                Dim xCircle As XCAMCircleArtwork = DirectCast(xArtwork, XCAMCircleArtwork)
                                If xCircle.Layer <> "TOP" And xCircle.Layer <> "BOTTOM" Then
                                    ImportArtwork(xArtwork, Layers)
                                End If

                            Case XCAMArtworkType.Poly
                                Dim xPoly As XCAMPolyArtwork = DirectCast(xArtwork, XCAMPolyArtwork)
                                If xPoly.Layer <> "TOP" And xPoly.Layer <> "BOTTOM" Then
                                    ImportArtwork(xArtwork, Layers)
                                End If
                        End Select
                    Next
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Indent is shared by reference with the caller. With Indent 4, the opening line is indented
    ''' 4, each layer is written at 6, and the closing parenthesis is back at 4, which leaves the
    ''' caller's counter at 4.
    ''' </summary>
    Public Sub Write(CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(layout")

        Indent += 2

        If LayoutLayers IsNot Nothing Then
            For Each LayoutLayer In LayoutLayers
                LayoutLayer.Write(CR5000File, Indent)
            Next
        End If

        Indent -= 2

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(")")
    End Sub

    ''' <summary>
    ''' Compares layer by layer in list order, so the same layers in a different order count as
    ''' unequal. Two layouts whose lists are both Nothing are equal.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal FirstHeelprintLayout As CR5000HeelprintLayout, ByVal SecondHeelprintLayout As CR5000HeelprintLayout) As Boolean
        If FirstHeelprintLayout Is Nothing And SecondHeelprintLayout Is Nothing Then Return True
        If (FirstHeelprintLayout Is Nothing And SecondHeelprintLayout IsNot Nothing) Or (FirstHeelprintLayout IsNot Nothing And SecondHeelprintLayout Is Nothing) Then Return False

        'Check LayoutLayers
        If (FirstHeelprintLayout.LayoutLayers Is Nothing And SecondHeelprintLayout.LayoutLayers IsNot Nothing) Or (FirstHeelprintLayout.LayoutLayers IsNot Nothing And SecondHeelprintLayout.LayoutLayers Is Nothing) Then Return False
        ' Reaching here with the first list Nothing means the second list is Nothing too, because
        ' the mixed case has already returned.
        If FirstHeelprintLayout.LayoutLayers Is Nothing Then Return True
        If FirstHeelprintLayout.LayoutLayers.Count <> SecondHeelprintLayout.LayoutLayers.Count Then Return False

        For I = 0 To FirstHeelprintLayout.LayoutLayers.Count - 1
            Dim FirstLayoutLayer As CR5000HeelprintLayoutLayer = FirstHeelprintLayout.LayoutLayers.Item(I)
            Dim SecondLayoutLayer As CR5000HeelprintLayoutLayer = SecondHeelprintLayout.LayoutLayers.Item(I)
            ' Each pair is compared with the layout layer's own <> operator.
            If FirstLayoutLayer <> SecondLayoutLayer Then Return False
        Next

        Return True
    End Operator

    Public Overloads Shared Operator <>(ByVal FirstHeelprintLayout As CR5000HeelprintLayout, ByVal SecondHeelprintLayout As CR5000HeelprintLayout) As Boolean
        If FirstHeelprintLayout = SecondHeelprintLayout Then Return False
        Return True
    End Operator


    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

    End Sub

End Class

''' <summary>
''' Wraps a single layout in a heelprint block.
''' </summary>
Public Class CR5000Heelprint
    Inherits PCBAtom

    Public Property Layout As CR5000HeelprintLayout

    ''' <summary>
    ''' Each call replaces Layout with a new one in the land pattern's format and units, so layers
    ''' from an earlier import are discarded rather than merged.
    ''' </summary>
    Public Sub Import(xLandPattern As XCAMLandPattern, Layers As CR5000FootprintLayer, Config As CR5000OutputConfig)

        Layout = New CR5000HeelprintLayout(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
        Layout.Import(xLandPattern, Layers)

    End Sub

    ''' <summary>
    ''' When Layout is Nothing, this writes an empty heelprint block with only the opening and
    ''' closing lines.
    ''' </summary>
    Public Sub Write(CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(heelprint")

        Indent += 2

        If Layout IsNot Nothing Then
            Layout.Write(CR5000File, Indent)
        End If

        Indent -= 2

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(")")
    End Sub

    Public Overloads Shared Operator =(ByVal FirstHeelprint As CR5000Heelprint, ByVal SecondHeelprint As CR5000Heelprint) As Boolean
        If FirstHeelprint Is Nothing And SecondHeelprint Is Nothing Then Return True
        If (FirstHeelprint Is Nothing And SecondHeelprint IsNot Nothing) Or (FirstHeelprint IsNot Nothing And SecondHeelprint Is Nothing) Then Return False

        'Check Layout
        If (FirstHeelprint.Layout Is Nothing And SecondHeelprint.Layout IsNot Nothing) Or (FirstHeelprint.Layout IsNot Nothing And SecondHeelprint.Layout Is Nothing) Then Return False
        ' This still succeeds when both layouts are Nothing, because the layout operator treats
        ' two Nothing values as equal.
        If FirstHeelprint.Layout <> SecondHeelprint.Layout Then Return False

        Return True
    End Operator

    Public Overloads Shared Operator <>(ByVal FirstHeelprint As CR5000Heelprint, ByVal SecondHeelprint As CR5000Heelprint) As Boolean
        If FirstHeelprint = SecondHeelprint Then Return False
        Return True
    End Operator

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

    End Sub
End Class

''' <summary>
''' Places one padstack at a point and angle, written as an fpadstack block.
''' </summary>
Public Class CR5000ToeprintPinLayoutFPadstack
    Inherits CR5000LayoutLayerShape

    Public Property Point As CR5000FootprintPoint
    Public Property Angle As Double
    Public Property Padstack As CR5000FootprintPadstack
    Private _PadstackName As String
    ''' <summary>
    ''' The attached Padstack's name wins when one is set; the backing field is used only while
    ''' Padstack is Nothing. Setting writes both, so the new name also lands on the Padstack object
    ''' itself.
    ''' </summary>
    Public Property PadstackName As String
        Get
            If Padstack IsNot Nothing Then
                Return Padstack.Name
            Else
                Return _PadstackName
            End If
        End Get
        Set(value As String)
            _PadstackName = value
            If Padstack IsNot Nothing Then Padstack.Name = value
        End Set
    End Property

    Public Overrides Sub Write(CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(fpadstack")

        Indent += 2

        If Point IsNot Nothing Then Point.Write(CR5000File, Indent)

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(angle " & Angle & ")")
        ' In Visual Basic, a string compared with Nothing is treated as empty, so this line is
        ' skipped both when the name is Nothing and when it is an empty string.
        If PadstackName <> Nothing Then
            CR5000Functions.IndentAscii(CR5000File, Indent)
            CR5000File.WriteLine("(padstackGroup default (padstack " & PadstackName & "))")
        End If


        Indent -= 2

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(")")
    End Sub


    ''' <summary>
    ''' Compares Point, Angle and Padstack but not PadstackName, so two fpadstacks that differ only
    ''' in a name held in the backing field compare equal. Angle must match exactly as a Double.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal FirstFPadstack As CR5000ToeprintPinLayoutFPadstack, ByVal SecondFPadstack As CR5000ToeprintPinLayoutFPadstack) As Boolean
        If FirstFPadstack Is Nothing And SecondFPadstack Is Nothing Then Return True
        If (FirstFPadstack Is Nothing And SecondFPadstack IsNot Nothing) Or (FirstFPadstack IsNot Nothing And SecondFPadstack Is Nothing) Then Return False

        If FirstFPadstack.Point <> SecondFPadstack.Point Then Return False
        If FirstFPadstack.Angle <> SecondFPadstack.Angle Then Return False
        If FirstFPadstack.Padstack <> SecondFPadstack.Padstack Then Return False

        Return True
    End Operator

    Public Overloads Shared Operator <>(ByVal FirstFPadstack As CR5000ToeprintPinLayoutFPadstack, ByVal SecondFPadstack As CR5000ToeprintPinLayoutFPadstack) As Boolean
        If FirstFPadstack = SecondFPadstack Then Return False
        Return True
    End Operator

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

    End Sub

End Class

''' <summary>
''' One named pin with an optional point and an optional layout, written as a pin block.
''' </summary>
Public Class CR5000ToeprintPin
    Inherits PCBAtom

    Public Property Name As String
    Public Property Point As CR5000FootprintPoint
    Public Property Layout As CR5000HeelprintLayout

    Public Sub GenerateDefaultInfo()

    End Sub

    Public Sub Import(xPadstack As XCAMPadstack, xPad As XCAMPad)

    End Sub

    Public Sub Write(CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)
        CR5000Functions.IndentAscii(CR5000File, Indent)
        ' The name follows the keyword directly; a Nothing name leaves just the keyword and a
        ' trailing space.
        CR5000File.WriteLine("(pin " & Name)

        Indent += 2

        ' Point is written before Layout, and each is omitted when Nothing.
        If Point IsNot Nothing Then Point.Write(CR5000File, Indent)

        If Layout IsNot Nothing Then Layout.Write(CR5000File, Indent)

        Indent -= 2

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(")")
    End Sub

    ''' <summary>
    ''' Two pins count as equal when Name, Point and Layout all match, with Point and Layout each
    ''' set or unset in the same way, so FindPin(cPin) returns the first such pin.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal FirstToeprintPin As CR5000ToeprintPin, ByVal SecondToeprintPin As CR5000ToeprintPin) As Boolean
        If FirstToeprintPin Is Nothing And SecondToeprintPin Is Nothing Then Return True
        If (FirstToeprintPin Is Nothing And SecondToeprintPin IsNot Nothing) Or (FirstToeprintPin IsNot Nothing And SecondToeprintPin Is Nothing) Then Return False

        If (FirstToeprintPin.Point Is Nothing And SecondToeprintPin.Point IsNot Nothing) Or (FirstToeprintPin.Point IsNot Nothing And SecondToeprintPin.Point Is Nothing) Then Return False
        If (FirstToeprintPin.Layout Is Nothing And SecondToeprintPin.Layout IsNot Nothing) Or (FirstToeprintPin.Layout IsNot Nothing And SecondToeprintPin.Layout Is Nothing) Then Return False
        If FirstToeprintPin.Name <> SecondToeprintPin.Name Then Return False
        ' Point is compared only when it is set; after the check above, an unset first Point means
        ' the second one is unset too.
        If FirstToeprintPin.Point IsNot Nothing AndAlso FirstToeprintPin.Point <> SecondToeprintPin.Point Then Return False
        ' Needs no guard, because the layout operator handles two Nothing values and the mixed
        ' case was rejected above.
        If FirstToeprintPin.Layout <> SecondToeprintPin.Layout Then Return False

        Return True
    End Operator

    Public Overloads Shared Operator <>(ByVal FirstToeprintPin As CR5000ToeprintPin, ByVal SecondToeprintPin As CR5000ToeprintPin) As Boolean
        If FirstToeprintPin = SecondToeprintPin Then Return False
        Return True
    End Operator

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        GenerateDefaultInfo()
    End Sub

End Class

Public Class CR5000ToeprintPins
    Inherits PCBAtom

    ''' <summary>
    ''' Created on the first Add. Both FindPin overloads read Pins.Count directly, so they need the
    ''' list to exist and throw while Pins is still Nothing.
    ''' </summary>
    Public Property Pins As List(Of CR5000ToeprintPin)

    Public Sub Add(ByVal Pin As CR5000ToeprintPin)
        If Pins Is Nothing Then Pins = New List(Of CR5000ToeprintPin)
        Pins.Add(Pin)
    End Sub

    ''' <summary>
    ''' Linear search that stops at the first pin whose Name equals the argument, so with duplicate
    ''' names the earliest added pin wins. Returns Nothing when no pin matches.
    ''' </summary>
    Public Function FindPin(ByVal Name As String) As CR5000ToeprintPin
        Dim cPin As CR5000ToeprintPin = Nothing
        Dim I As Integer = 0
        While I < Pins.Count And cPin Is Nothing
            Dim PinX As CR5000ToeprintPin = Pins.Item(I)
            If PinX.Name = Name Then cPin = PinX
            I += 1
        End While

        Return cPin
    End Function

    ''' <summary>
    ''' Matches with the pin = operator rather than by reference, so it can return a stored pin that
    ''' is a different object from cPin but equal in value.
    ''' </summary>
    Public Function FindPin(ByVal cPin As CR5000ToeprintPin) As CR5000ToeprintPin
        Dim lPin As CR5000ToeprintPin = Nothing
        Dim I As Integer = 0
        While I < Pins.Count And lPin Is Nothing
            Dim PinX As CR5000ToeprintPin = Pins.Item(I)
            If PinX = cPin Then lPin = PinX
            I += 1
        End While

        Return lPin
    End Function

    ''' <summary>
    ''' Writes each pin in insertion order at the caller's indent, with no enclosing block of its
    ''' own, and writes nothing when Pins is Nothing.
    ''' </summary>
    Public Sub Write(CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)
        If Pins IsNot Nothing Then
            For Each Pin In Pins
                Pin.Write(CR5000File, Indent)
            Next
        End If
    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

    End Sub
End Class
