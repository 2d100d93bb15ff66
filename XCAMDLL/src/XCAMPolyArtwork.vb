' Models a piece of polygon artwork that places an XCAMPoly primitive at an X/Y origin, with a
' rotation, layer, line width and filled flag, and moves it to and from a "PolyArtwork" XML
' element. Line width is held in StoreUnits, taken in through ReadUnits and handed out in
' ExtractUnits, so every access goes through ConvertUnits. Extents walks the primitives of the
' attached XCAMPoly from the artwork's origin. Read and GenerateNode are counterparts:
' GenerateNode writes only attributes, and Read takes only attributes and ignores child nodes. The
' primitive itself is linked through the PrimID attribute rather than written inline.
Option Explicit On
Option Strict On
Option Compare Text

Imports System.Drawing
Imports System.Xml

Imports PrilaRo

Public Class XCAMPolyArtwork
    Inherits XCAMArtwork

    ''' <summary>
    ''' XML tag that Read requires on the incoming node and that GenerateNode emits; every
    ''' constructor sets it to "PolyArtwork".
    ''' </summary>
    Protected ElementName As String

    Private _Rotation As Double
    Private _Layer As String
    ''' <summary>
    ''' Held in StoreUnits; only the LineWidth property converts it in and out.
    ''' </summary>
    Private _LineWidth As Double
    Private _Filled As Boolean

    '****************************************************************************
    Public Property Rotation() As Double
        Get
            Return _Rotation
        End Get
        Set(ByVal Value As Double)
            _Rotation = Value
        End Set
    End Property

    '****************************************************************************
    Public Property Layer() As String
        Get
            Return _Layer
        End Get
        Set(ByVal Value As String)
            _Layer = Value
        End Set
    End Property

    '****************************************************************************
    Public Property LineWidth() As Double
        Get
            ' Converts from StoreUnits to ExtractUnits on every read, so the value a caller sees
            ' depends on the current ExtractUnits setting.
            Return (ConvertUnits(_LineWidth, StoreUnits, ExtractUnits))
        End Get
        Set(ByVal Value As Double)
            ' Incoming values are taken to be in ReadUnits and are converted to StoreUnits before
            ' being kept.
            _LineWidth = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    '****************************************************************************
    Public Property Filled() As Boolean
        Get
            Return _Filled
        End Get
        Set(ByVal Value As Boolean)
            _Filled = Value
        End Set
    End Property

    '****************************************************************************
    Public Overrides Function DetermineLayer() As String
        ' Delegates to the Layer property, so the layer name is the only thing that decides
        ' placement.
        DetermineLayer = Layer
    End Function

    '****************************************************************************
    Public Overrides Sub SetLayer(ByVal LayerName As String)
        Layer = LayerName
    End Sub

    '****************************************************************************
    Public Overrides Function Extents(ByVal Part As XCAMLandPattern) As RectangleF
        Dim xrPoly As XCAMPoly = Nothing
        Dim xrTranslated As RectangleF = New RectangleF
        Dim xOrgPoint As XCAMPoint
        Dim xrExtents As RectangleF = New RectangleF

        xOrgPoint = Nothing

        If Primitive IsNot Nothing Then
            ' CType throws InvalidCastException if the attached primitive is not an XCAMPoly, so
            ' artwork of this class must always carry a poly.
            xrPoly = CType(Primitive, XCAMPoly)
        End If

        ' With no primitive or no primitive list, the loop is skipped and the default RectangleF
        ' (all zero) is returned.
        If xrPoly IsNot Nothing AndAlso xrPoly.Primitives IsNot Nothing Then
            For Each XCAMPrim As XCAMPrimitive In xrPoly.Primitives
                ' The origin point is built once on the first primitive and shared by all later
                ' ones, so every primitive is measured from the same artwork X/Y.
                If xOrgPoint Is Nothing Then
                    xOrgPoint = New XCAMPoint(X, Y)
                End If

                ' Only circles and lines are handled; each one's extents are passed to
                ' XCAM.ExpandExtents together with the running rectangle xrTranslated, which is
                ' what the function returns.
                If XCAMPrim.Type = XCAMPrimitiveType.Circle Then
                    Dim xrCircleArtwork As XCAMCircle = CType(XCAMPrim, XCAMCircle)

                    xrExtents = xrCircleArtwork.Extents(xOrgPoint)

                    XCAM.ExpandExtents(xrTranslated, xrExtents)
                ElseIf XCAMPrim.Type = XCAMPrimitiveType.Line Then
                    Dim xrLineArtwork As XCAMLine = CType(XCAMPrim, XCAMLine)

                    xrExtents = xrLineArtwork.Extents(xOrgPoint)

                    XCAM.ExpandExtents(xrTranslated, xrExtents)
                Else
                    ' Any other primitive kind inside a poly raises a plain Exception rather than
                    ' being skipped.
                    Throw New Exception
                End If
            Next
        End If

        Extents = xrTranslated
    End Function

    '****************************************************************************
    Public Overrides Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)
        ' Only the unit slot named by uType changes; stored values such as _LineWidth are not
        ' converted here.
        Select Case uType
            Case PrilaRo.UnitType.Extract
                ExtractUnits = xUnits
            Case PrilaRo.UnitType.Read
                ReadUnits = xUnits
            Case PrilaRo.UnitType.Store
                StoreUnits = xUnits
            ' Unknown unit types fall through and change nothing.
            Case Else
        End Select

        ' With RecursionType.Recurse, the same unit change is passed on to the attached primitive
        ' so it stays in step with this artwork.
        If Recurse = RecursionType.Recurse AndAlso Primitive IsNot Nothing Then
            Primitive.ChangeUnits(uType, xUnits, Recurse)
        End If
    End Sub

    '****************************************************************************
    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean
        Dim xDoc As XmlDocument = New XmlDocument

        Read = True

        Try
            xDoc.Load(XMLFilename)
            ' The result of the node read is returned. Read also returns False when loading or
            ' parsing throws.
            Read = Read(xDoc.DocumentElement)
        Catch ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ex.ToString)
            Read = False
        End Try
    End Function

    '****************************************************************************
    Public Overrides Function Read(ByVal Node As XmlNode) As Boolean
        Dim Ret As Boolean = True

        ' Option Compare Text makes this tag check case-insensitive, so "polyartwork" also
        ' matches.
        If Node.Name = ElementName Then
            For Each xAttrib As XmlAttribute In Node.Attributes
                ' Attribute names are matched case-insensitively under Option Compare Text; names
                ' not listed here are silently ignored, and missing ones leave the current values
                ' unchanged.
                Select Case xAttrib.Name
                    Case "ID"
                        ID = xAttrib.Value
                    Case "X"
                        X = CType(xAttrib.Value, Double)
                    Case "Y"
                        Y = CType(xAttrib.Value, Double)
                    Case "Rotation"
                        Rotation = CType(xAttrib.Value, Double)
                    Case "Layer"
                        Layer = xAttrib.Value
                    Case "LineWidth"
                        ' Going through the property setter converts the file value from ReadUnits
                        ' to StoreUnits.
                        LineWidth = CType(xAttrib.Value, Double)
                    Case "Filled"
                        ' Only "true" or "false" are accepted (in any letter case because of
                        ' Option Compare Text); anything else throws, and the file-based Read
                        ' catches that and returns False.
                        If xAttrib.Value = "true" Then
                            Filled = True
                        ElseIf xAttrib.Value = "false" Then
                            Filled = False
                        Else
                            Throw New Exception
                        End If
                    ' Only the ID of the primitive is kept; resolving it to an actual XCAMPoly is
                    ' left to the caller.
                    Case "PrimID"
                        PrimitiveID = xAttrib.Value
                End Select
            Next

            ' Child elements carry nothing for this class, so every child falls into the empty
            ' Case Else.
            For Each xChildNode As XmlNode In Node.ChildNodes
                Select Case xChildNode.Name
                    Case Else
                        ' Do Nothing
                End Select
            Next
        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Ret = False
        End If

        Return Ret
    End Function

    '****************************************************************************
    Public Overrides Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim xElement As XmlElement = XMLDoc.CreateElement(ElementName)
        Dim xAttrib As XmlAttribute

        ' ID and PrimID are written only when set, and both are optional to Read.
        If ID IsNot Nothing Then
            xAttrib = XMLDoc.CreateAttribute("ID")
            xAttrib.Value = ID
            xElement.SetAttributeNode(xAttrib)
        End If

        xAttrib = XMLDoc.CreateAttribute("X")
        ' Coordinates are rounded to the precision that RoundValue gives for ExtractUnits before
        ' being turned into text.
        xAttrib.Value = XCAMFunctions.RoundValue(X, ExtractUnits).ToString
        xElement.SetAttributeNode(xAttrib)

        xAttrib = XMLDoc.CreateAttribute("Y")
        xAttrib.Value = XCAMFunctions.RoundValue(Y, ExtractUnits).ToString
        xElement.SetAttributeNode(xAttrib)

        ' A zero rotation is left out of the element; Read then keeps its current rotation, which
        ' is 0 on a newly built object, so the value survives a round trip.
        If Rotation <> 0 Then
            xAttrib = XMLDoc.CreateAttribute("Rotation")
            xAttrib.Value = XCAMFunctions.RoundValue(Rotation, ExtractUnits).ToString
            xElement.SetAttributeNode(xAttrib)
        End If

        xAttrib = XMLDoc.CreateAttribute("Layer")
        ' Layer is always written, even when it is Nothing.
        xAttrib.Value = Layer
        xElement.SetAttributeNode(xAttrib)

        xAttrib = XMLDoc.CreateAttribute("LineWidth")
        ' LineWidth already returns ExtractUnits, so the rounding and the stored text share the
        ' same unit.
        xAttrib.Value = XCAMFunctions.RoundValue(LineWidth, ExtractUnits).ToString
        xElement.SetAttributeNode(xAttrib)

        xAttrib = XMLDoc.CreateAttribute("Filled")
        ' Written in lower case to match the exact words Read accepts.
        If Filled = False Then
            xAttrib.Value = "false"
        Else
            xAttrib.Value = "true"
        End If
        xElement.SetAttributeNode(xAttrib)

        If PrimitiveID IsNot Nothing Then
            xAttrib = XMLDoc.CreateAttribute("PrimID")
            xAttrib.Value = PrimitiveID
            xElement.SetAttributeNode(xAttrib)
        End If

        GenerateNode = xElement
    End Function

    '****************************************************************************
    Public Overrides Sub Write(ByVal XMLFilename As String)
        Dim xDoc As XmlDocument = New XmlDocument
        Dim xNode As XmlNode

        ' The generated element becomes the document root, and Save writes over any existing file
        ' of that name.
        xNode = GenerateNode(xDoc)
        xDoc.AppendChild(xNode)
        xDoc.Save(XMLFilename)
    End Sub

    '****************************************************************************
    Public Overloads Shared Operator =(ByVal FirstPolyArtwork As XCAMPolyArtwork, ByVal SecondPolyArtwork As XCAMPolyArtwork) As Boolean
        ' Two Nothing references are equal; exactly one Nothing is unequal; otherwise the fields
        ' are compared in order and the first difference returns False.
        If FirstPolyArtwork Is Nothing And SecondPolyArtwork Is Nothing Then
            Return True
        ElseIf (FirstPolyArtwork Is Nothing And SecondPolyArtwork IsNot Nothing) Or _
                (FirstPolyArtwork IsNot Nothing And SecondPolyArtwork Is Nothing) Then
            Return False
        Else
            If FirstPolyArtwork.X <> SecondPolyArtwork.X Then
                Return False
            ElseIf FirstPolyArtwork.Y <> SecondPolyArtwork.Y Then
                Return False
            ElseIf FirstPolyArtwork.Rotation <> SecondPolyArtwork.Rotation Then
                Return False
            ElseIf FirstPolyArtwork.Layer <> SecondPolyArtwork.Layer Then
                ' Under Option Compare Text, layer names that differ only in letter case count as
                ' equal.
                Return False
            ElseIf FirstPolyArtwork.LineWidth <> SecondPolyArtwork.LineWidth Then
                ' Both sides are compared in their own ExtractUnits through the property, not as
                ' raw stored values.
                Return False
            ElseIf FirstPolyArtwork.Filled <> SecondPolyArtwork.Filled Then
                Return False
            ElseIf FirstPolyArtwork.Primitive <> SecondPolyArtwork.Primitive Then
                Return False
            Else
                Return True
            End If
        End If
    End Operator

    '****************************************************************************
    Public Overloads Shared Operator <>(ByVal FirstPolyArtwork As XCAMPolyArtwork, ByVal SecondPolyArtwork As XCAMPolyArtwork) As Boolean
        ' Defined as the negation of = so the two operators can never disagree.
        If FirstPolyArtwork = SecondPolyArtwork Then
            Return False
        Else
            Return True
        End If
    End Operator

    '****************************************************************************
    Public Overrides Function Clone() As XCAMArtwork
        ' The clone takes the same format and all three unit settings, so its fields can be copied
        ' as they stand.
        Dim xrArtwork As XCAMPolyArtwork = New XCAMPolyArtwork(Format, ReadUnits, StoreUnits, ExtractUnits)

        xrArtwork.ID = ID
        xrArtwork.X = X
        xrArtwork.Y = Y
        xrArtwork.Type = Type
        xrArtwork.Rotation = Rotation
        xrArtwork.Layer = Layer
        ' Copying the backing field keeps the stored value exact; going through LineWidth would
        ' convert Store to Extract and then Read to Store, which changes the number whenever
        ' ReadUnits and ExtractUnits differ.
        xrArtwork._LineWidth = _LineWidth
        xrArtwork.Filled = Filled

        If Primitive IsNot Nothing Then
            ' The primitive is cloned rather than shared, so editing the copy's poly does not
            ' touch the original.
            xrArtwork.Primitive = Primitive.Clone
        End If

        Clone = xrArtwork
    End Function

    '****************************************************************************
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units, ByVal tX As Double, ByVal tY As Double, ByVal tLayer As String, ByVal tLineWidth As Double, ByVal tFilled As Boolean, ByVal tRotation As Double)
        ' The base constructor runs first so the unit settings are in place before the LineWidth
        ' setter converts tLineWidth from ReadUnits.
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ElementName = "PolyArtwork"
        Type = XCAMArtworkType.Poly

        X = tX
        Y = tY
        Layer = tLayer
        LineWidth = tLineWidth
        Filled = tFilled
        Rotation = tRotation
    End Sub

    '****************************************************************************
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ElementName = "PolyArtwork"
        Type = XCAMArtworkType.Poly
    End Sub

    '****************************************************************************
    Public Sub New(ByRef xPoly As XCAMPoly, ByVal sLayer As String, ByVal dLineWidth As Double, ByVal bFilled As Boolean, ByVal dRotation As Double, ByVal dX As Double, ByVal dY As Double)
        ' Format and all unit settings come from the poly, so artwork and primitive start with
        ' matching units.
        MyBase.New(xPoly.Format, xPoly.ReadUnits, xPoly.StoreUnits, xPoly.ExtractUnits)
        ElementName = "PolyArtwork"
        Type = XCAMArtworkType.Poly

        X = dX
        Y = dY
        Layer = sLayer
        LineWidth = dLineWidth
        Filled = bFilled
        Rotation = dRotation
        ' The given poly itself becomes the primitive, with no copy, so later changes to xPoly are
        ' visible through this artwork.
        Primitive = xPoly
    End Sub
End Class
