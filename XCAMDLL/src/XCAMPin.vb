' Models one PCB pin (name, position, pin-number position, rotation, type, padstack reference and
' a list of artworks) and converts it to and from a "Pin" XML element. Coordinates are kept in the
' StoreUnits setting: setters convert from ReadUnits and getters convert to ExtractUnits. So the
' unit settings must be in place before values are assigned or read. Read(Node) fills the
' properties from attributes and then builds one artwork per recognised child element.
' GenerateNode leaves out values that Read would rebuild by default, so a write followed by a read
' gives back the same pin. Option Compare Text makes every string "=" and Select Case here
' case-insensitive, including element and attribute names.
Option Compare Text
Imports System.Xml
Imports System.Math
Imports System.Diagnostics
Imports PrilaRo
Imports XCAMDLL.XCAMFunctions
Public Class XCAMPin
    Inherits PCBAtom
   ''' <summary>
   ''' Tag name that Read checks for and GenerateNode emits. The constructor sets it to "Pin".
   ''' </summary>
   Protected ElementName As String
    Private _Name As String
    Public Property Name As String
        Get
            Name = _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property
    Private _X As Double
    ''' <summary>
    ''' The setter converts using ReadUnits then StoreUnits, and the getter using StoreUnits then
    ''' ExtractUnits, so _X always holds the stored form. Y, PinNumberX and PinNumberY follow the
    ''' same pattern.
    ''' </summary>
    Public Property X() As Double
        Get
            X = ConvertUnits(_X, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _X = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property
    Private _Y As Double
    Public Property Y() As Double
        Get
            Y = ConvertUnits(_Y, StoreUnits, ExtractUnits)

        End Get
        Set(ByVal value As Double)
            _Y = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' Position of the pin-number label. When the XML has no pX attribute, Read copies _X into it,
    ''' so by default it sits on the pin itself.
    ''' </summary>
    Private _PinNumberX As Double
    Public Property PinNumberX() As Double
        Get
            PinNumberX = ConvertUnits(_PinNumberX, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _PinNumberX = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property
    Private _PinNumberY As Double
    Public Property PinNumberY() As Double
        Get
            PinNumberY = ConvertUnits(_PinNumberY, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _PinNumberY = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' Rotation is not unit-converted. It is written to XML only when it is not zero.
    ''' </summary>
    Private _Rotation As Double
    Public Property Rotation() As Double
        Get
            Rotation = _Rotation
        End Get
        Set(ByVal Value As Double)
            _Rotation = Value
        End Set
    End Property
    Private _PinType As XCAMPinType
    Public Property PinType As XCAMPinType
        Get
            PinType = _PinType
        End Get
        Set(ByVal value As XCAMPinType)
            _PinType = value
        End Set
    End Property
    Private _Padstack As XCAMPadstack
    Public Property Padstack As XCAMPadstack
        Get
            Padstack = _Padstack
        End Get
        Set(ByVal value As XCAMPadstack)
            _Padstack = value
        End Set
    End Property
    Private _PadstackID As String
    ''' <summary>
    ''' When a Padstack object is attached, its ID takes priority over the stored string. The setter
    ''' updates both the stored string and the attached object's ID, so the two stay in step.
    ''' </summary>
    Public Property PadstackID As String
        Get
            If Padstack IsNot Nothing Then
                PadstackID = Padstack.ID
            Else
                PadstackID = _PadstackID
            End If
        End Get
        Set(ByVal value As String)
            _PadstackID = value
            If Padstack IsNot Nothing Then
                Padstack.ID = value
            End If
        End Set
    End Property

    Private _Artworks As List(Of XCAMArtwork)
    Public Property Artworks As List(Of XCAMArtwork)
        Get
            Artworks = _Artworks
        End Get
        Set(ByVal value As List(Of XCAMArtwork))
            _Artworks = value
        End Set
    End Property
    ''' <summary>
    ''' Creates the list on first use. As a result, Artworks stays Nothing for a pin that has never
    ''' had an artwork added.
    ''' </summary>
    Public Sub Add(ByVal Artwork As XCAMArtwork)
        If Artworks Is Nothing Then
            Artworks = New List(Of XCAMArtwork)
        End If
        Artworks.Add(Artwork)
    End Sub
    ''' <summary>
    ''' Scans the artworks in order and returns the first one whose Type is Hole. It returns Nothing
    ''' when there are no artworks or none is a hole.
    ''' </summary>
    Public Function FindFirstHole() As XCAMHole
        Dim xHole As XCAMHole = Nothing
        If Artworks IsNot Nothing Then
            Dim iCtr As Integer = 0
            Dim notDone As Boolean = False
            While iCtr < Artworks.Count And Not notDone
                Dim xArtwork As XCAMArtwork = Artworks(iCtr)
                If xArtwork.Type = XCAMArtworkType.Hole Then
                    xHole = xArtwork
                    notDone = True
                End If
                iCtr = iCtr + 1
            End While
        End If
        FindFirstHole = xHole
    End Function
    ''' <summary>
    ''' Returns the first artwork whose DetermineLayer result equals Layer, or Nothing. Because of
    ''' Option Compare Text, "TOP" matches "top".
    ''' </summary>
    Public Function FindArtwork(ByVal Layer As String) As XCAMArtwork
        Dim xArtwork As XCAMArtwork = Nothing
        If Artworks IsNot Nothing Then
            Dim iCtr As Integer = 0
            Dim notDone As Boolean = False
            While iCtr < Artworks.Count And Not notDone
                Dim CurrentArtwork As XCAMArtwork = Artworks(iCtr)
                If CurrentArtwork.DetermineLayer = Layer Then
                    xArtwork = CurrentArtwork
                    notDone = True
                End If
                iCtr += 1
            End While
        End If
        Return xArtwork
    End Function
    ''' <summary>
    ''' Sets one of the three unit settings. The artworks follow only with RecursionType.Recurse;
    ''' otherwise they keep their own units.
    ''' </summary>
    Public Overloads Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)
        ' Only the selected one of the three unit settings changes. Values already stored in _X,
        ' _Y and the others are not rescaled; only future conversions use the new setting.
        Select Case uType
            Case UnitType.Extract
                ExtractUnits = xUnits
            Case UnitType.Read
                ReadUnits = xUnits
            Case UnitType.Store
                StoreUnits = xUnits
        End Select
        If Recurse = RecursionType.Recurse Then
            If Artworks IsNot Nothing Then
                For Each Artwork As XCAMArtwork In Artworks
                    Artwork.ChangeUnits(uType, xUnits, Recurse)
                Next
            End If
        End If
    End Sub
   
    ''' <summary>
    ''' Any exception shows a message, is written to Trace and returns False. This covers a load
    ''' failure and anything thrown inside Read(Node), such as a non-numeric X value. The initial
    ''' Read = True is always replaced by one of the two Return statements.
    ''' </summary>
    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim xmlDoc As New XmlDocument
        Read = True
        Try
            xmlDoc.Load(XMLFilename)
            Return Read(xmlDoc.DocumentElement)
        Catch ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ex.ToString)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Attributes are applied through the property setters, so numeric text is converted from
    ''' ReadUnits to StoreUnits. Attribute names are matched case-insensitively, and unknown
    ''' attributes and child elements are ignored. Artworks are appended, so reading into a pin that
    ''' already has artworks keeps the old ones.
    ''' </summary>
    Public Function Read(ByVal Node As XmlNode) As Boolean
        Dim PinNumberXConfirm As Boolean = False
        Dim PinNumberYConfirm As Boolean = False
        Read = True
        ' A node with a different tag name leaves the pin unchanged apart from the message and the
        ' False result.
        If Node.Name = ElementName Then
            For Each xAttribute As XmlAttribute In Node.Attributes
                Select Case xAttribute.Name
                    Case "Name"
                        Name = xAttribute.Value
                    Case "X"
                        X = xAttribute.Value
                    Case "Y"
                        Y = xAttribute.Value
                    Case "Rotation"
                        Rotation = xAttribute.Value
                    Case "pX"
                        PinNumberX = xAttribute.Value
                        PinNumberXConfirm = True
                    Case "pY"
                        PinNumberY = xAttribute.Value
                        PinNumberYConfirm = True
                    Case "Type"
                        Dim PinTypeStr As String = xAttribute.Value
                        ' An unrecognised type string leaves PinType as it was, which for a new
                        ' pin is Electrical from the constructor.
                        Select Case PinTypeStr
                            Case "ELECTRICAL"
                                PinType = XCAMPinType.Electrical
                            Case "MECHANICAL"
                                PinType = XCAMPinType.Mechanical
                            Case "FIDUCIAL"
                                PinType = XCAMPinType.Fiducial
                        End Select
                    Case "PadstackID"
                        ' At this point a Padstack object is usually not attached, so the ID is
                        ' kept only in _PadstackID.
                        PadstackID = xAttribute.Value
                End Select
            Next
            ' This must run after the attribute loop so that _X already holds the value read. The
            ' copy goes field to field because both are already in store units. Example: X="2.5"
            ' with no pX gives a PinNumberX that reads back as 2.5. If X is also absent, both stay
            ' 0.
            If Not PinNumberXConfirm Then
                _PinNumberX = _X
            End If
            If Not PinNumberYConfirm Then
                _PinNumberY = _Y
            End If
            For Each xNode As XmlNode In Node.ChildNodes
                Select Case xNode.Name
                    Case "SquareArtwork"
                        ' Each artwork is built with this pin's Format and current unit settings,
                        ' so its coordinates convert the same way as the pin's.
                        Dim xSquareArtwork As New XCAMSquareArtwork(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xSquareArtwork.Read(xNode)
                        Add(xSquareArtwork)
                    Case "RectArtwork"
                        Dim xRectangleArtwork As New XCAMRectangleArtwork(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xRectangleArtwork.Read(xNode)
                        Add(xRectangleArtwork)
                    Case "LineArtwork"
                        Dim xLineArtwork As New XCAMLineArtwork(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xLineArtwork.Read(xNode)
                        Add(xLineArtwork)
                    Case "CircleArtwork"
                        Dim xCircleArtwork As New XCAMCircleArtwork(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xCircleArtwork.Read(xNode)
                        Add(xCircleArtwork)
                    Case "PolyArtwork"
                        Dim xPolyArtwork As New XCAMPolyArtwork(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xPolyArtwork.Read(xNode)
                        Add(xPolyArtwork)
                    Case "TextArtwork"
                        Dim xTextArtwork As New XCAMTextArtwork(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xTextArtwork.Read(xNode)
                        Add(xTextArtwork)
                    Case "Hole"
                        Dim xHole As New XCAMHole(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xHole.Read(xNode)
                        Add(xHole)
                End Select
            Next
        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Read = False
        End If
    End Function
    ''' <summary>
    ''' DefaultPadstack lets a pin collection omit PadstackID for pins that use its default
    ''' padstack. Passing Nothing means PadstackID is written whenever it is set.
    ''' </summary>
    Public Overloads Function GenerateNode(ByVal XMLDoc As XmlDocument, ByVal DefaultPadstack As XCAMPadstack) As XmlNode
        Dim XMLAttribute As XmlAttribute
        Dim XMLElement As XmlElement = XMLDoc.CreateElement(ElementName)
        If Name IsNot Nothing Then
            XMLAttribute = XMLDoc.CreateAttribute("Name")
            XMLAttribute.Value = Name
            XMLElement.SetAttributeNode(XMLAttribute)
        End If
        XMLAttribute = XMLDoc.CreateAttribute("X")
        ' X and Y are always written. They are rounded by RoundValue for the current ExtractUnits.
        XMLAttribute.Value = RoundValue(X, ExtractUnits).ToString
        XMLElement.SetAttributeNode(XMLAttribute)
        XMLAttribute = XMLDoc.CreateAttribute("Y")
        XMLAttribute.Value = RoundValue(Y, ExtractUnits).ToString
        XMLElement.SetAttributeNode(XMLAttribute)
        If Rotation <> 0 Then
            XMLAttribute = XMLDoc.CreateAttribute("Rotation")
            XMLAttribute.Value = Rotation.ToString
            XMLElement.SetAttributeNode(XMLAttribute)
        End If
        ' Mirrors the defaulting in Read. pX is written only if it differs from X after rounding
        ' both to 5 decimals. Example: X = 1.000001 and PinNumberX = 1.0000012 both round to
        ' 1.00000, so no pX is written.
        If Math.Round(PinNumberX, 5) <> Math.Round(X, 5) Then
            XMLAttribute = XMLDoc.CreateAttribute("pX")
            XMLAttribute.Value = RoundValue(PinNumberX, ExtractUnits).ToString
            XMLElement.SetAttributeNode(XMLAttribute)
        End If
        If Math.Round(PinNumberY, 5) <> Math.Round(Y, 5) Then
            XMLAttribute = XMLDoc.CreateAttribute("pY")
            XMLAttribute.Value = RoundValue(PinNumberY, ExtractUnits).ToString
            XMLElement.SetAttributeNode(XMLAttribute)
        End If
        ' Electrical is the constructor default, so it is never written. Only Mechanical and
        ' Fiducial produce a Type attribute.
        If PinType = XCAMPinType.Mechanical Then
            XMLAttribute = XMLDoc.CreateAttribute("Type")
            XMLAttribute.Value = "MECHANICAL"
            XMLElement.SetAttributeNode(XMLAttribute)
        ElseIf PinType = XCAMPinType.Fiducial Then
            XMLAttribute = XMLDoc.CreateAttribute("Type")
            XMLAttribute.Value = "FIDUCIAL"
            XMLElement.SetAttributeNode(XMLAttribute)
        End If
        If PadstackID IsNot Nothing Then
            If DefaultPadstack IsNot Nothing Then
                ' Option Compare Text makes this ID comparison case-insensitive, so "pad1" counts
                ' as matching a default of "PAD1".
                If PadstackID <> DefaultPadstack.ID Then
                    XMLAttribute = XMLDoc.CreateAttribute("PadstackID")
                    XMLAttribute.Value = PadstackID
                    XMLElement.SetAttributeNode(XMLAttribute)
                End If
            Else
                XMLAttribute = XMLDoc.CreateAttribute("PadstackID")
                XMLAttribute.Value = PadstackID
                XMLElement.SetAttributeNode(XMLAttribute)
            End If
        End If
        ' Each artwork produces its own child element, appended in list order. Read restores them
        ' in the same order.
        If Artworks IsNot Nothing Then
            For Each xArtwork As XCAMArtwork In Artworks
                Dim XMLObjectElement As XmlNode = xArtwork.GenerateNode(XMLDoc)
                XMLElement.AppendChild(XMLObjectElement)
            Next
        End If
        GenerateNode = XMLElement
    End Function
    ''' <summary>
    ''' Produces a standalone file with the pin as the root element. Because Nothing is passed as
    ''' DefaultPadstack, any non-null PadstackID is included.
    ''' </summary>
    Public Overloads Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As New XmlDocument
        Dim XMLNode As XmlNode
        XMLNode = GenerateNode(XMLDoc, Nothing)
        XMLDoc.AppendChild(XMLNode)
        XMLDoc.Save(XMLFilename)
    End Sub
    ''' <summary>
    ''' Two Nothing pins are equal, and Nothing never equals a pin. Otherwise every field must
    ''' match, using the public getters, so coordinates are compared after conversion to each pin's
    ''' ExtractUnits. Artworks are compared pairwise by position, so the same shapes in a different
    ''' order make the pins unequal.
    ''' </summary>
    Public Shared Operator =(ByVal FirstPin As XCAMPin, ByVal SecondPin As XCAMPin) As Boolean
        If FirstPin Is Nothing And SecondPin Is Nothing Then
            Return True
        ElseIf FirstPin Is Nothing And SecondPin IsNot Nothing Or FirstPin IsNot Nothing And SecondPin Is Nothing Then
            Return False
        End If
        If FirstPin.Name = SecondPin.Name Then
            If FirstPin.X = SecondPin.X Then
                If FirstPin.Y = SecondPin.Y Then
                    If FirstPin.PinNumberX = SecondPin.PinNumberX Then
                        If FirstPin.PinNumberY = SecondPin.PinNumberY Then
                            If FirstPin.Rotation = SecondPin.Rotation Then
                                If FirstPin.PinType = SecondPin.PinType Then
                                    ' Uses XCAMPadstack's own "<>" operator. When the first pin
                                    ' has no Padstack object, the PadstackID strings must also
                                    ' match (case-insensitively).
                                    If Not (FirstPin.Padstack <> SecondPin.Padstack) AndAlso (FirstPin.Padstack IsNot Nothing OrElse FirstPin.PadstackID = SecondPin.PadstackID) Then
                                        If FirstPin.Artworks Is Nothing And SecondPin.Artworks Is Nothing Then
                                            Return True
                                        ElseIf FirstPin.Artworks Is Nothing And SecondPin.Artworks IsNot Nothing Or FirstPin.Artworks IsNot Nothing And SecondPin.Artworks Is Nothing Then
                                            Return False
                                        End If
                                        ' A count mismatch skips this block and falls through to
                                        ' the final Return False.
                                        If FirstPin.Artworks.Count = SecondPin.Artworks.Count Then
                                            Dim iCtr As Integer = 0
                                            While iCtr < FirstPin.Artworks.Count
                                                Dim FirstArtwork As XCAMArtwork = FirstPin.Artworks(iCtr)
                                                Dim SecondArtwork As XCAMArtwork = SecondPin.Artworks(iCtr)
                                                If FirstArtwork <> SecondArtwork Then
                                                    Return False
                                                End If
                                                iCtr += 1
                                            End While
                                            Return True
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        Return False
    End Operator
    ''' <summary>
    ''' Defined as the negation of "=", so both operators always agree.
    ''' </summary>
    Public Shared Operator <>(ByVal FirstPin As XCAMPin, ByVal SecondPin As XCAMPin) As Boolean
        If FirstPin = SecondPin Then Return False
        Return True
    End Operator
    ''' <summary>
    ''' Sets the default pin type and the tag name before any Read or GenerateNode call depends on
    ''' them.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        PinType = XCAMPinType.Electrical
        ElementName = "Pin"
    End Sub
End Class
