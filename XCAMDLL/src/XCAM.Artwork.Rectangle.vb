' Models a rectangular artwork item placed at an X/Y position on a layer, with a line width, a
' fill flag and an optional rotation; its size comes from a linked rectangle primitive. It loads
' and saves itself as an XML element whose name is held in ElementName, and the two constructors
' set that name. The line width moves between the three unit settings: read units on input, store
' units in the field, extract units on output. Read(filename) wraps Read(node), and Write wraps
' GenerateNode, so both directions share one attribute layout.
Option Compare Text

Imports System.Xml
Imports PrilaRo
Imports Geometry

Public Class XCAMRectangleArtwork
    Inherits XCAMArtwork

    Protected ElementName As String

    Public Overrides Function DetermineLayer() As String
        Return Me.Layer
    End Function

    Public Overrides Sub SetLayer(LayerName As String)
        Layer = LayerName
    End Sub

    ''' <summary>
    ''' Builds a box from X, Y and the linked primitive's Length and Width. For example, X=10, Y=5,
    ''' Length=4, Width=2 gives (8, 6, 4, 2). Without a primitive the result is an all-zero
    ''' RectangleF. CType raises InvalidCastException if Primitive is not an XCAMRectangle.
    ''' </summary>
    Public Overrides Function Extents(Part As XCAMLandPattern) As RectangleF
        Dim tExtents As RectangleF
        Dim tRect As XCAMRectangle
        tRect = Nothing
        tExtents = New RectangleF
        If Not Me.Primitive Is Nothing Then
            tRect = CType(Me.Primitive, XCAMRectangle)
        End If
        If Not tRect Is Nothing Then
            tExtents = New RectangleF(Me.X - (tRect.Length / 2), Me.Y + (tRect.Width / 2), tRect.Length, tRect.Width)
        End If
        Return tExtents
    End Function

    Public Overrides Sub ChangeUnits(uType As UnitType, xUnits As Units, Recurse As RecursionType)
        ' Sets only the unit slot named by uType. Values already held in _LineWidth are not
        ' converted, so the next get or set of LineWidth uses the new setting.
        Select Case uType
            Case UnitType.Extract
                Me.ExtractUnits = xUnits
            Case UnitType.Read
                Me.ReadUnits = xUnits
            Case UnitType.Store
                Me.StoreUnits = xUnits
        End Select
        If Recurse = RecursionType.Recurse Then
            If Not Me.Primitive Is Nothing Then
                Me.Primitive.ChangeUnits(uType, xUnits, Recurse)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any load error, and the exception Read(node) throws for a bad Filled value, ends up here: a
    ''' message box is shown, the details are traced, and False is returned.
    ''' </summary>
    Public Overrides Function Read(XMLFilename As String) As Boolean
        Dim xmlDoc As XmlDocument
        xmlDoc = New XmlDocument
        Dim Success As Boolean
        Success = True
        Try
            xmlDoc.Load(XMLFilename)
            Success = Me.Read(xmlDoc.DocumentElement)
        Catch ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ex.ToString)
            Success = False
        End Try
        Return Success
    End Function

    Public Overrides Function Read(Node As XmlNode) As Boolean
        Dim Success As Boolean
        Success = True
        Dim xmlAttr As XmlAttribute
        Dim xmlNod As XmlNode
        ' Under Option Compare Text this name match, and the "true"/"false" tests below, ignore
        ' case.
        If Node.Name = Me.ElementName Then
            For Each xmlAttr In Node.Attributes
                Select Case xmlAttr.Name
                    Case "ID"
                        Me.ID = xmlAttr.Value
                    Case "X"
                        ' The attribute strings are converted to Double implicitly, so a
                        ' non-numeric value throws. LineWidth goes through its setter, which
                        ' converts the value from ReadUnits to StoreUnits.
                        Me.X = xmlAttr.Value
                    Case "Y"
                        Me.Y = xmlAttr.Value
                    Case "Rotation"
                        Me.Rotation = xmlAttr.Value
                    Case "Layer"
                        Me.Layer = xmlAttr.Value
                    Case "LineWidth"
                        Me.LineWidth = xmlAttr.Value
                    Case "Filled"
                        If xmlAttr.Value = "true" Then
                            Me.Filled = True
                        ElseIf xmlAttr.Value = "false" Then
                            Me.Filled = False
                        Else
                            ' This exception is only caught when the call comes through
                            ' Read(filename). When Read(node) is called directly, it reaches the
                            ' caller.
                            Throw New Exception
                        End If
                    Case "PrimID"
                        Me.PrimitiveID = xmlAttr.Value
                End Select
            Next
            For Each xmlNod In Node.ChildNodes
                Select Case xmlNod.Name
                End Select
            Next
        Else
            ' On a name mismatch no properties are changed, and the method returns False.
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, Me.ElementName))
            Success = False
        End If
        Return Success
    End Function

    ''' <summary>
    ''' ID and PrimID are written only when they are set. Rotation is written only when it is
    ''' nonzero, so reading the element back leaves Rotation at its default. Numbers are rounded by
    ''' RoundValue using ExtractUnits. LineWidth is already in extract units because it is read
    ''' through its getter.
    ''' </summary>
    Public Overrides Function GenerateNode(XMLDoc As XmlDocument) As XmlNode
        Dim xmlAttr As XmlAttribute
        Dim xParentNode As XmlElement
        xParentNode = XMLDoc.CreateElement(Me.ElementName)

        If Not Me.ID Is Nothing Then
            xmlAttr = XMLDoc.CreateAttribute("ID")
            xmlAttr.Value = Me.ID
            xParentNode.SetAttributeNode(xmlAttr)
        End If

        xmlAttr = XMLDoc.CreateAttribute("X")
        xmlAttr.Value = XCAMFunctions.RoundValue(Me.X, Me.ExtractUnits).ToString
        xParentNode.SetAttributeNode(xmlAttr)

        xmlAttr = XMLDoc.CreateAttribute("Y")
        xmlAttr.Value = XCAMFunctions.RoundValue(Me.Y, Me.ExtractUnits).ToString
        xParentNode.SetAttributeNode(xmlAttr)

        If Me.Rotation <> 0 Then
            xmlAttr = XMLDoc.CreateAttribute("Rotation")
            xmlAttr.Value = XCAMFunctions.RoundValue(Me.Rotation, Me.ExtractUnits).ToString
            xParentNode.SetAttributeNode(xmlAttr)
        End If

        xmlAttr = XMLDoc.CreateAttribute("Layer")
        xmlAttr.Value = Me.Layer
        xParentNode.SetAttributeNode(xmlAttr)

        xmlAttr = XMLDoc.CreateAttribute("LineWidth")
        xmlAttr.Value = XCAMFunctions.RoundValue(Me.LineWidth, Me.ExtractUnits).ToString
        xParentNode.SetAttributeNode(xmlAttr)

        xmlAttr = XMLDoc.CreateAttribute("Filled")
        ' Writes the lowercase words that Read(node) accepts.
        If Me.Filled = False Then
            xmlAttr.Value = "false"
        Else
            xmlAttr.Value = "true"
        End If
        xParentNode.SetAttributeNode(xmlAttr)

        If Not Me.PrimitiveID Is Nothing Then
            xmlAttr = XMLDoc.CreateAttribute("PrimID")
            xmlAttr.Value = Me.PrimitiveID
            xParentNode.SetAttributeNode(xmlAttr)
        End If

        Return xParentNode
    End Function

    ''' <summary>
    ''' Builds a new document with this element as its root and saves it over XMLFilename. Errors
    ''' are not caught here.
    ''' </summary>
    Public Overrides Sub Write(XMLFilename As String)
        Dim xmlDoc As XmlDocument
        Dim xmlNode As XmlNode
        xmlDoc = New XmlDocument
        xmlNode = Me.GenerateNode(xmlDoc)
        xmlDoc.AppendChild(xmlNode)
        xmlDoc.Save(XMLFilename)
    End Sub

#Region " Properties "

    Public Property Layer As String
    Public Property Rotation As Double
    Public Property LineWidth As Double
        Get
            ' _LineWidth is held in StoreUnits. For example, a value set while ReadUnits differs
            ' from StoreUnits is converted on the way in, and converted again to ExtractUnits on
            ' the way out.
            Return ConvertUnits(Me._LineWidth, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(value As Double)
            Me._LineWidth = ConvertUnits(value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property
    Private _LineWidth As Double
    Public Property Filled As Boolean

#End Region

#Region " Operators "

    ''' <summary>
    ''' The null checks come first, so two Nothing operands are equal and a single Nothing is
    ''' unequal. ID and Type are not compared. LineWidth is compared through its getter, in extract
    ''' units, and Layer is compared without regard to case.
    ''' </summary>
    Public Shared Operator =(ByVal FirstRectangleArtwork As XCAMRectangleArtwork, ByVal SecondRectangleArtwork As XCAMRectangleArtwork) As Boolean
        If FirstRectangleArtwork Is Nothing And SecondRectangleArtwork Is Nothing Then Return True
        If (FirstRectangleArtwork Is Nothing And Not SecondRectangleArtwork Is Nothing) Or _
            (Not FirstRectangleArtwork Is Nothing And SecondRectangleArtwork Is Nothing) Then Return False

        If FirstRectangleArtwork.X <> SecondRectangleArtwork.X Then Return False
        If FirstRectangleArtwork.Y <> SecondRectangleArtwork.Y Then Return False
        If FirstRectangleArtwork.Rotation <> SecondRectangleArtwork.Rotation Then Return False
        If FirstRectangleArtwork.Layer <> SecondRectangleArtwork.Layer Then Return False
        If FirstRectangleArtwork.LineWidth <> SecondRectangleArtwork.LineWidth Then Return False
        If FirstRectangleArtwork.Filled <> SecondRectangleArtwork.Filled Then Return False
        ' Uses the primitive type's own <> operator.
        If FirstRectangleArtwork.Primitive <> SecondRectangleArtwork.Primitive Then Return False

        Return True
    End Operator
    Public Shared Operator <>(ByVal FirstRectangleArtwork As XCAMRectangleArtwork, ByVal SecondRectangleArtwork As XCAMRectangleArtwork) As Boolean
        If (FirstRectangleArtwork = SecondRectangleArtwork) Then Return False
        Return True
    End Operator

#End Region

#Region " Cloning "

    ''' <summary>
    ''' LineWidth is copied through the backing field, so the copy's stored width equals the
    ''' source's stored width.
    ''' </summary>
    Public Overrides Function Clone() As XCAMArtwork
        Dim NewArtwork As XCAMRectangleArtwork
        ' The new object gets the same Format and unit settings, so the copied backing field means
        ' the same thing in both objects.
        NewArtwork = New XCAMRectangleArtwork(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
        NewArtwork.ID = Me.ID
        NewArtwork.X = Me.X
        NewArtwork.Y = Me.Y
        NewArtwork.Type = Me.Type
        NewArtwork.Rotation = Me.Rotation
        NewArtwork.Layer = Me.Layer
        NewArtwork._LineWidth = Me._LineWidth
        NewArtwork.Filled = Me.Filled
        If Not Me.Primitive Is Nothing Then
            ' The copy gets its own clone of the primitive, so later changes to one object's
            ' primitive do not affect the other.
            NewArtwork.Primitive = Me.Primitive.Clone()
        End If
        Return NewArtwork
    End Function

#End Region

    ''' <summary>
    ''' tLineWidth goes through the LineWidth setter, so it is taken as being in rUnits.
    ''' </summary>
    Public Sub New(Format As PCBFormat, rUnits As Units, sUnits As Units, eUnits As Units, tX As Double, tY As Double, tLayer As String, tLineWidth As Double, tFilled As Boolean, tRotation As Double)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' Read(node) and GenerateNode both use this as the XML element name.
        Me.ElementName = "RectArtwork"
        Me.Type = XCAMArtworkType.Rectangle
        Me.X = tX
        Me.Y = tY
        Me.Layer = tLayer
        Me.LineWidth = tLineWidth
        Me.Filled = tFilled
        Me.Rotation = tRotation
    End Sub

    Public Sub New(Format As PCBFormat, rUnits As Units, sUnits As Units, eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Me.ElementName = "RectArtwork"
        Me.Type = XCAMArtworkType.Rectangle
    End Sub

End Class
