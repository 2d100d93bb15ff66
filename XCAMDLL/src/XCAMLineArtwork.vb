' Describes a piece of line artwork placed at an X,Y position with a layer, line width and
' rotation, whose shape comes from a line primitive. The width is kept in store units: its setter
' takes read units and its getter returns extract units, so ChangeUnits decides how later accesses
' are scaled. Read parses a LineArtwork element into the properties, and GenerateNode and Write
' produce one. Clone and the equality operators cover the same properties.
Option Compare Text
Option Strict On
Option Explicit On
Imports System.Drawing
Imports System.Xml

Public Class XCAMLineArtwork
	Inherits XCAMArtwork
	Protected ElementName As String
	Dim _Layer As String
	Dim _LineWidth As Double
	Dim _Rotation As Double
	
	Public Property Layer() As String
		Get
			Layer = _Layer
		End Get
		Set(ByVal Value As String)
			_Layer = Value
		End Set
	End Property

	''' <summary>
	''' If extract units differ from read units, assigning the value this getter returned back to
	''' LineWidth changes the stored width. It is converted from store to extract units on the way
	''' out and from read to store units on the way in.
	''' </summary>
	Public Property LineWidth() As Double
		Get
			LineWidth = ConvertUnits(_LineWidth, StoreUnits, ExtractUnits)
		End Get
		Set(ByVal Value As Double)
			_LineWidth = ConvertUnits(Value, ReadUnits, StoreUnits)
		End Set
	End Property
	
	Public Property Rotation() As Double
		Get
			Rotation = _Rotation
		End Get
		Set(ByVal Value As Double)
			_Rotation = Value
		End Set
	End Property

	Public Overrides Function DetermineLayer() As String
		DetermineLayer = Layer
	End Function

	Public Overrides Sub SetLayer( ByVal LayerName As String )
		Layer = LayerName
	End Sub
	
	''' <summary>
	''' Bounding box of the line primitive placed at this artwork's X,Y. With no primitive an empty
	''' RectangleF is returned, and a primitive that is not an XCAMLine makes the cast throw.
	''' </summary>
	Public Overrides Function Extents(ByVal Part As XCAMLandPattern) As System.Drawing.RectangleF
		Dim tLine As XCAMLine = Nothing, tPoint As XCAMPoint
		Extents = New RectangleF
		If Not Primitive Is Nothing Then tLine = CType(Primitive, XCAMLine)
		If Not (tLine Is Nothing) Then
			tPoint = New XCAMPoint(X, Y)
			Extents = tLine.Extents(tPoint)
		End If
	End Function

	''' <summary>
	''' Stored values are not rescaled, so changing StoreUnits reinterprets _LineWidth in the new
	''' units. With Recurse, the primitive gets the same change.
	''' </summary>
	Overrides Sub ChangeUnits(ByVal uType As PrilaRo.UnitType, ByVal xUnits As PrilaRo.Units, ByVal Recurse As PrilaRo.RecursionType)
		Select Case uType
			Case PrilaRo.UnitType.Extract
				ExtractUnits = xUnits
			Case PrilaRo.UnitType.Read
				ReadUnits = xUnits
			Case PrilaRo.UnitType.Store
				StoreUnits = xUnits
		End Select
		If Recurse = PrilaRo.RecursionType.Recurse And Not (Primitive Is Nothing) Then Primitive.ChangeUnits(uType, xUnits, Recurse)
	End Sub

    Public Overloads Overrides Function Read(ByVal XMLFilename As String) As Boolean
		Dim mXMLDoc As XmlDocument = New XmlDocument()
		mXMLDoc.XmlResolver = Nothing
		Read = True
		' Load errors and exceptions from Read(Node), such as CDbl on non-numeric text, become a
		' message box, a trace entry and False.
		Try
			mXMLDoc.Load(XMLFilename)
			Read = Me.Read(mXMLDoc.DocumentElement)
		Catch ex As Exception
			MsgBox(My.Resources.Resources.UnableToLoadXMLFile)
			Trace.WriteLine(ex.ToString)
			Read = False
		End Try
	End Function

	Public Overloads Overrides Function Read(ByVal Node As XmlNode) As Boolean
		Dim xItem As XmlAttribute
		Dim xNode As XmlNode

		Read = True
		' Under Option Compare Text this test and the Select Case below ignore case, so an
		' attribute named x also sets X. Unknown attributes and all child nodes are ignored.
		If Node.Name = ElementName Then
			For Each xItem In Node.Attributes
				Select Case xItem.Name
					Case "ID"
						ID = xItem.Value
					Case "X"
                        X = CDbl(xItem.Value)
					Case "Y"
                        Y = CDbl(xItem.Value)
					Case "Layer"
						Layer = xItem.Value
					Case "LineWidth"
                        ' CDbl parses with the current culture, and the setter treats the value as
                        ' read units.
                        LineWidth = CDbl(xItem.Value)
					Case "Rotation"
                        Rotation = CDbl(xItem.Value)
					Case "PrimID"
						PrimitiveID = xItem.Value
				End Select
			Next
			For Each xNode In Node.ChildNodes
				Select Case xNode.Name
				End Select
			Next
		Else
			MsgBox(String.Format(My.Resources.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
			Read = False
		End If
	End Function 'Read
	
	Public Overrides Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
		Dim xItem As XmlAttribute
		Dim XMLParentNode As XmlElement = XMLDoc.CreateElement( ElementName )
		If Not ID Is Nothing Then
			xItem = XMLDoc.CreateAttribute( "ID" )
			xItem.Value = ID
			XMLParentNode.SetAttributeNode( xItem )
		End If

		xItem = XMLDoc.CreateAttribute( "X" )
		xItem.Value = RoundValue(X, ExtractUnits).ToString
		XMLParentNode.SetAttributeNode( xItem )

		xItem = XMLDoc.CreateAttribute( "Y" )
		xItem.Value = RoundValue(Y, ExtractUnits).ToString
		XMLParentNode.SetAttributeNode( xItem )

		' Omitted at zero. Reading such a node leaves Rotation at its current value, which is 0
		' for a new artwork.
		If Rotation <> 0 Then
			xItem = XMLDoc.CreateAttribute( "Rotation" )
			xItem.Value = RoundValue( Rotation, ExtractUnits ).ToString
			XMLParentNode.SetAttributeNode( xItem )
		End If

		xItem = XMLDoc.CreateAttribute( "Layer" )
		xItem.Value = Layer
		XMLParentNode.SetAttributeNode( xItem )

		xItem = XMLDoc.CreateAttribute( "LineWidth" )
		xItem.Value = RoundValue( LineWidth, ExtractUnits ).ToString
		XMLParentNode.SetAttributeNode( xItem )

		If Not PrimitiveID Is Nothing Then
			xItem = XMLDoc.CreateAttribute("PrimID")
			xItem.Value = PrimitiveID
			XMLParentNode.SetAttributeNode(xItem)
		End If

		GenerateNode = XMLParentNode
	End Function 'GenerateNode
	
	''' <summary>
	''' Saves a new document rooted at this artwork, replacing any existing file. Save errors
	''' propagate to the caller.
	''' </summary>
	Public Overrides Sub Write(ByVal XMLFilename As String)
		Dim mXMLDoc As XmlDocument = New XmlDocument()
		Dim mXMLParentNode As XmlNode = GenerateNode(mXMLDoc)
		mXMLDoc.AppendChild(mXMLParentNode)
		mXMLDoc.Save(XMLFilename)
	End Sub
	
	''' <summary>
	''' One Nothing side makes the pair unequal and two make it equal. Otherwise X, Y, Rotation,
	''' Layer (case-insensitive), LineWidth and the primitives must match exactly, and ID is
	''' ignored.
	''' </summary>
	Public Shared Operator =( ByVal FirstLineArtwork As XCAMLineArtwork, ByVal SecondLineArtwork As XCAMLineArtwork ) As Boolean
		If FirstLineArtwork Is Nothing And SecondLineArtwork Is Nothing Then Return True
		If (FirstLineArtwork Is Nothing And Not SecondLineArtwork Is Nothing) Or (Not FirstLineArtwork Is Nothing And SecondLineArtwork Is Nothing) Then Return False
		If FirstLineArtwork.X = SecondLineArtwork.X Then
            If FirstLineArtwork.Y = SecondLineArtwork.Y Then
                If FirstLineArtwork.Rotation = SecondLineArtwork.Rotation Then
                    If FirstLineArtwork.Layer = SecondLineArtwork.Layer Then
                        If FirstLineArtwork.LineWidth = SecondLineArtwork.LineWidth Then
                            If Not (FirstLineArtwork.Primitive <> SecondLineArtwork.Primitive) Then
                                Return True
                            End If
                        End If
                    End If
                End If
            End If
		End If
		Return False
	End Operator

	Public Shared Operator <>( ByVal FirstLineArtwork As XCAMLineArtwork, ByVal SecondLineArtwork As XCAMLineArtwork ) As Boolean
		If FirstLineArtwork = SecondLineArtwork Then
			Return False
		Else
			Return True
		End If
	End Operator

	''' <summary>
	''' _LineWidth is copied raw, because going through LineWidth would convert it twice and alter
	''' it when read and extract units differ. The primitive is cloned, not shared.
	''' </summary>
	Public Overrides Function Clone() As XCAMArtwork
		Dim NewLineArtwork As XCAMLineArtwork = New XCAMLineArtwork(Format, ReadUnits, StoreUnits, ExtractUnits)
		NewLineArtwork.ID = ID
		NewLineArtwork.X = X
		NewLineArtwork.Y = Y
		NewLineArtwork.Type = Type
		NewLineArtwork.Rotation = Rotation
		NewLineArtwork.Layer = Layer
		NewLineArtwork._LineWidth = _LineWidth
        If (Primitive IsNot Nothing) Then NewLineArtwork.Primitive = Primitive.Clone()
		Clone = NewLineArtwork
	End Function

	''' <summary>
	''' Values go through the properties, so tLineWidth is taken as read units. Every constructor
	''' must set ElementName because Read and GenerateNode depend on it.
	''' </summary>
	Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units, ByVal tX As Double, ByVal tY As Double, ByVal tLayer As String, ByVal tLineWidth As Double, ByVal tRotation As Double)

		MyBase.New(Format, rUnits, sUnits, eUnits)
		ElementName = "LineArtwork"
		Type = XCAMArtworkType.Line
		X = tX
		Y = tY
		Layer = tLayer
		LineWidth = tLineWidth
		Rotation = tRotation
	End Sub

	Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
		MyBase.New(Format, rUnits, sUnits, eUnits)
		ElementName = "LineArtwork"
		Type = XCAMArtworkType.Line
	End Sub
End Class
