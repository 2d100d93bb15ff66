' Represents a pad at an X,Y position on a layer, with a rotation and a filled flag, linked to a
' primitive, a thermal and an antipad. Coordinates are stored in store units: the setters take
' read units and the getters return extract units. ChangeUnits can push a unit change down to the
' three linked objects. Each link has an ID property that falls back to a stored string while no
' object is attached, which lets Read and GenerateNode carry the links as PrimID, ThermalID and
' AntipadID attributes. Equality, Clone and the copy constructor all cover position, layer,
' rotation, Filled and the three links.
Option Compare Text
Option Explicit On
Option Strict On
Imports System
Imports System.collections
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Xsl

Public Class XCAMPad
    Inherits PrilaRo.PCBAtom
    Protected ElementName As String
    Dim _Name As String
    Dim _X As Double
    Dim _Y As Double
    Dim _Layer As String
    Dim _Rotation As Double
    Dim _Filled As Boolean
    Dim _Primitive As XCAMPrimitive
	Dim _PrimitiveID As String
	Dim _Thermal As XCAMThermal
	Dim _ThermalID As String
	Dim _Antipad As XCAMAntipad
    Dim _AntipadID As String

	Public Property Name() As String
		Get
			Name = _Name
		End Get
		Set(ByVal Value As String)
			_Name = Value
		End Set
	End Property

	''' <summary>
	''' X returns the value that was set only when read and extract units agree. Otherwise the value
	''' is converted from read to store units on the way in and from store to extract units on the
	''' way out.
	''' </summary>
	Public Property X() As Double
		Get
			X = ConvertUnits(_X, StoreUnits, ExtractUnits)
		End Get
		Set(ByVal Value As Double)
			_X = ConvertUnits(Value, ReadUnits, StoreUnits)
		End Set
	End Property

	Public Property Y() As Double
		Get
			Y = ConvertUnits(_Y, StoreUnits, ExtractUnits)
		End Get
		Set(ByVal Value As Double)
			_Y = ConvertUnits(Value, ReadUnits, StoreUnits)
		End Set
	End Property

	Public Property Layer() As String
		Get
			Layer = _Layer
		End Get
		Set(ByVal Value As String)
			_Layer = Value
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

	Public Property Filled() As Boolean
		Get
			Filled = _Filled
        End Get
		Set(ByVal Value As Boolean)
			_Filled = Value
		End Set
	End Property

	Public Property Primitive() As XCAMPrimitive
		Get
			Primitive = _Primitive
		End Get
		Set(ByVal Value As XCAMPrimitive)
			_Primitive = Value
		End Set
	End Property
	
	''' <summary>
	''' While a primitive is attached, its ID wins: the getter returns Primitive.ID and the setter
	''' writes both the stored string and Primitive.ID. Without a primitive the stored string is
	''' kept, so an ID read from XML remains until an object is attached. ThermalID and AntipadID
	''' follow the same rule.
	''' </summary>
	Public Property PrimitiveID() As String
		Get
			If Primitive Is Nothing Then PrimitiveID = _PrimitiveID Else PrimitiveID = Primitive.ID
		End Get
		Set(ByVal Value As String)
			_PrimitiveID = Value
			If Not Primitive Is Nothing Then Primitive.ID = Value
		End Set
	End Property

	Public Property Thermal() As XCAMThermal
		Get
			Thermal = _Thermal
		End Get
		Set(ByVal Value As XCAMThermal)
			_Thermal = Value
		End Set
	End Property

	Public Property ThermalID() As String
		Get
			If Thermal Is Nothing Then ThermalID = _ThermalID Else ThermalID = Thermal.ID
		End Get
		Set(ByVal Value As String)
			_ThermalID = Value
			If Not Thermal Is Nothing Then Thermal.ID = Value
		End Set
    End Property

	Public Property Antipad() As XCAMAntipad
		Get
			Antipad = _Antipad
		End Get
		Set(ByVal Value As XCAMAntipad)
			_Antipad = Value
		End Set
	End Property

	Public Property AntipadID() As String
		Get
			If Antipad Is Nothing Then AntipadID = _AntipadID Else AntipadID = Antipad.ID
		End Get
		Set(ByVal Value As String)
			_AntipadID = Value
			If Not Antipad Is Nothing Then Antipad.ID = Value
		End Set
	End Property

	''' <summary>
	''' Only the selected unit kind changes, and stored coordinates are not rescaled. With Recurse,
	''' the same change goes to each attached primitive, thermal and antipad.
	''' </summary>
	Sub ChangeUnits(ByVal uType As PrilaRo.UnitType, ByVal xUnits As PrilaRo.Units, ByVal Recurse As PrilaRo.RecursionType) 
		Select Case uType
			Case PrilaRo.UnitType.Extract
				ExtractUnits = xUnits
			Case PrilaRo.UnitType.Read
				ReadUnits = xUnits
			Case PrilaRo.UnitType.Store
				StoreUnits = xUnits
		End Select
		If Recurse = PrilaRo.RecursionType.Recurse Then
			If Not Primitive Is Nothing Then
				Primitive.ChangeUnits(uType, xUnits, Recurse)
			End If
			If Not Thermal Is Nothing Then
				Thermal.ChangeUnits(uType, xUnits, Recurse)
			End If
			If Not Antipad Is Nothing Then
				Antipad.ChangeUnits(uType, xUnits, Recurse)
			End If
		End If
	End Sub 'ChangeUnits
	
	Public Function Read(ByVal XMLFilename As String) As Boolean
		Dim mXMLDoc As XmlDocument = New XmlDocument()
		mXMLDoc.XmlResolver = Nothing
		Read = True
		Try
			mXMLDoc.Load(XMLFilename)
			Read = Read(mXMLDoc.DocumentElement)
		Catch ex As Exception
			MsgBox(My.Resources.Resources.UnableToLoadXMLFile)
			Trace.WriteLine(ex.ToString)
			Read = False
		End Try
	End Function 'Read
	
	Public Function Read(ByVal Node As XmlNode) As Boolean
		Dim xItem As XmlAttribute
		Dim xNode As XmlNode

		Read = True
		' Name and attribute comparisons ignore case under Option Compare Text. The pad's Name is
		' neither read nor written, and child nodes are ignored.
		If Node.Name = ElementName Then
			For Each xItem In Node.Attributes
				Select Case xItem.Name
					Case "X"
                        X = CDbl(xItem.Value)
					Case "Y"
                        Y = CDbl(xItem.Value)
					Case "Layer"
						Layer = xItem.Value
					Case "Rotation"
						Rotation = CDbl(xItem.Value)
					Case "Filled"
                        ' Filled accepts only true or false, in any case (for example TRUE). Any
                        ' other text, such as 1, throws. Read(XMLFilename) turns that into a
                        ' message and False, but the exception escapes a direct call to
                        ' Read(Node).
                        If xItem.Value = "true" Then Filled = True Else If xItem.Value = "false" Then Filled = False Else Throw New Exception
					Case "PrimID"
						PrimitiveID = xItem.Value
					Case "ThermalID"
						ThermalID = xItem.Value
					Case "AntipadID"
						AntipadID = xItem.Value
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

	Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
		Dim xItem As XmlAttribute
		Dim XMLParentNode As XmlElement = XMLDoc.CreateElement( ElementName )
		' X and Y are omitted when they are zero in extract units. A pad at 0,0 therefore writes
		' only its other attributes and reads back with both at the default 0 of a new pad.
		If X <> 0 Then
			xItem = XMLDoc.CreateAttribute( "X")
			xItem.Value = RoundValue(X, ExtractUnits).ToString
			XMLParentNode.SetAttributeNode(xItem)
		End If

		If Y <> 0 Then
			xItem = XMLDoc.CreateAttribute( "Y")
			xItem.Value = RoundValue(Y, ExtractUnits).ToString
			XMLParentNode.SetAttributeNode( xItem )
		End If

		xItem = XMLDoc.CreateAttribute( "Layer" )
		xItem.Value = Layer
		XMLParentNode.SetAttributeNode( xItem )

		' Omitted at zero and, unlike X and Y, written without RoundValue.
		If Rotation <> 0 Then
			xItem = XMLDoc.CreateAttribute( "Rotation" )
			xItem.Value = Rotation.ToString
			XMLParentNode.SetAttributeNode( xItem )
		End If

		xItem = XMLDoc.CreateAttribute( "Filled" )
		If Filled = False Then xItem.Value = "false" Else xItem.Value = "true"
		XMLParentNode.SetAttributeNode( xItem )

		If Not PrimitiveID Is Nothing Then
			xItem = XMLDoc.CreateAttribute("PrimID")
			xItem.Value = PrimitiveID
			XMLParentNode.SetAttributeNode( xItem )
		End If

		' IDs come from the ID properties, so an attached object's ID is written even if the
		' stored string was never set.
		If Not ThermalID Is Nothing Then
			xItem = XMLDoc.CreateAttribute("ThermalID")
			xItem.Value = ThermalID
			XMLParentNode.SetAttributeNode( xItem )
		End If

        If Not AntipadID Is Nothing Then
            xItem = XMLDoc.CreateAttribute("AntipadID")
            xItem.Value = AntipadID
            XMLParentNode.SetAttributeNode(xItem)
        End If

        GenerateNode = XMLParentNode
    End Function 'GenerateNode

    Public Sub Write(ByVal XMLFilename As String)
        Dim mXMLDoc As XmlDocument = New XmlDocument()
        Dim mXMLParentNode As XmlNode = GenerateNode(mXMLDoc)
        mXMLDoc.AppendChild(mXMLParentNode)
        mXMLDoc.Save(XMLFilename)
    End Sub

    ''' <summary>
    ''' Pads are equal when each of Primitive, Thermal and Antipad is either absent on both or equal
    ''' by its own = operator, and X, Y, Layer, Rotation and Filled all match. Name and the link IDs
    ''' are not compared. Layer follows Option Compare Text, so Top and TOP are equal.
    ''' </summary>
    Public Shared Operator =(ByVal FirstPad As XCAMPad, ByVal SecondPad As XCAMPad) As Boolean
        If FirstPad Is Nothing And SecondPad Is Nothing Then Return True
        If (FirstPad Is Nothing And Not SecondPad Is Nothing) Or (Not FirstPad Is Nothing And SecondPad Is Nothing) Then Return False
        If (FirstPad.Primitive Is Nothing And Not SecondPad.Primitive Is Nothing) Or (Not FirstPad.Primitive Is Nothing And SecondPad.Primitive Is Nothing) Then Return False
        If (FirstPad.Thermal Is Nothing And Not SecondPad.Thermal Is Nothing) Or (Not FirstPad.Thermal Is Nothing And SecondPad.Thermal Is Nothing) Then Return False
        If (FirstPad.Antipad Is Nothing And Not SecondPad.Antipad Is Nothing) Or (Not FirstPad.Antipad Is Nothing And SecondPad.Antipad Is Nothing) Then Return False
        If (FirstPad.Primitive = SecondPad.Primitive) And (FirstPad.Thermal = SecondPad.Thermal) And (FirstPad.Antipad = SecondPad.Antipad) Then
            If FirstPad.X = SecondPad.X Then
                If FirstPad.Y = SecondPad.Y Then
                    If FirstPad.Layer = SecondPad.Layer Then
                        If FirstPad.Rotation = SecondPad.Rotation Then
                            If FirstPad.Filled = SecondPad.Filled Then Return True
                        End If
                    End If
                End If
            End If
        End If
        Return False
    End Operator

    Public Shared Operator <>(ByVal FirstPad As XCAMPad, ByVal SecondPad As XCAMPad) As Boolean
        If FirstPad = SecondPad Then Return False Else Return True
    End Operator

    ''' <summary>
    ''' The copy has the same format and units, and _X and _Y are copied raw to avoid a read/extract
    ''' round trip. The three links are assigned, not cloned, so both pads refer to the same
    ''' objects; for example, setting PrimitiveID on one renames the other's primitive too. Name and
    ''' the stored ID strings are not copied.
    ''' </summary>
    Function Clone() As XCAMPad
        Dim NewPad As New XCAMPad(Format, ReadUnits, StoreUnits, ExtractUnits)

        NewPad._X = _X
        NewPad._Y = _Y
        NewPad.Layer = Layer
        NewPad.Rotation = Rotation
        NewPad.Filled = Filled
        NewPad.Primitive = Primitive
        NewPad.Thermal = Thermal
        NewPad.Antipad = Antipad

        Clone = NewPad
    End Function

	''' <summary>
	''' Copies the same fields as Clone, sharing the linked objects, and sets ElementName, which
	''' Read and GenerateNode require.
	''' </summary>
	Sub New(ByVal Pad As XCAMPad)
		MyBase.New(Pad.Format, Pad.ReadUnits, Pad.StoreUnits, Pad.ExtractUnits)
		ElementName = "Pad"
		_X = Pad._X
		_Y = Pad._Y
		Layer = Pad.Layer
		Rotation = Pad.Rotation
		Filled = Pad.Filled
		Primitive = Pad.Primitive
		Thermal = Pad.Thermal
		Antipad = Pad.Antipad
	End Sub

	Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
		MyBase.New(Format, rUnits, sUnits, eUnits)
		ElementName = "Pad"
	End Sub
End Class
