' Holds a named color, given either as a predefined color name or as separate red, green and blue
' bytes, and moves it to and from an XML element named by ElementName, which the constructor sets
' to ColorSet. Read(filename) loads the document and passes its root element to Read(node).
' Read(node) fills the properties from attributes and warns through message boxes about unknown
' color names or partial RGB input. GenerateNode rebuilds the element, and Write saves it as the
' root of a new file. Under Option Compare Text, the element and attribute name tests ignore case.
Option Compare Text

Imports System.Xml

Public Class XCAMColorSet
    Private _Name As String  'Attribute
    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property
    Private _Color As Color   'Attribute
    Public Property Color As Color         'Attribute
        Get
            Return _Color
        End Get
        Set(ByVal value As Color)
            _Color = value
        End Set
    End Property
    Private _Red As Byte     'Attribute
    Public Property Red As Byte           'Attribute
        Get
            Return _Red
        End Get
        Set(ByVal value As Byte)
            _Red = value
        End Set
    End Property
    Private _Green As Byte   'Attribute
    Public Property Green As Byte         'Attribute
        Get
            Return _Green
        End Get
        Set(ByVal value As Byte)
            _Green = value
        End Set
    End Property
    Private _Blue As Byte   'Attribute
    Public Property Blue As Byte          'Attribute
        Get
            Return _Blue
        End Get
        Set(ByVal value As Byte)
            _Blue = value
        End Set
    End Property
    ''' <summary>
    ''' Read expects this element name and GenerateNode writes it, so it must be set before either
    ''' is called; the constructor does this.
    ''' </summary>
    Protected ElementName As String
    ''' <summary>
    '''  Read in a ColorSet from an xml file
    ''' </summary>
    ''' <param name="XMLFilename">The file to read from</param>
    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim xXMLDoc As New XmlDocument
        ' With no resolver set, Load does not fetch external entities or DTDs that the file
        ' references.
        xXMLDoc.XmlResolver = Nothing
        Dim Result As Boolean = True
        ' Any exception raised in here, including a bad byte value from Read(node), is caught,
        ' shown, traced and reported as False.
        Try
            xXMLDoc.Load(XMLFilename)
            Result = Read(xXMLDoc.DocumentElement)
        Catch ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ex.ToString)
            Result = False
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Reads in a ColorSet
    ''' </summary> 
    Public Function Read(ByVal Node As XmlNode) As Boolean
        Dim R As Boolean = False
        Dim G As Boolean = False
        Dim B As Boolean = False
        Dim C As Boolean = False
        Dim Result As Boolean = True
        If Node.Name = ElementName Then  'Makre sure the correct node name was passed in.
            Dim xAttribute As XmlAttribute
            For Each xAttribute In Node.Attributes
                Select Case xAttribute.Name
                    Case "Name"
                        Name = xAttribute.Value
                    Case "Color"
                        ' FromName always returns a Color. An unrecognized name gives one whose
                        ' IsKnownColor is False, which triggers the message below; C is set either
                        ' way.
                        Color = Drawing.Color.FromName(xAttribute.Value)
                        If Color.IsKnownColor = False Then
                            MsgBox(My.Resources.Color & xAttribute.Value & My.Resources.DoesNotMatchAPredefinedColorInputIgnored)
                        End If
                        C = True
                    Case "Red"
                        ' The string is converted to Byte implicitly. Non-numeric text, or a value
                        ' outside 0 to 255, throws, and that is caught only when the call comes
                        ' through Read(filename).
                        Red = xAttribute.Value
                        R = True
                    Case "Green"
                        Green = xAttribute.Value
                        G = True
                    Case "Blue"
                        Blue = xAttribute.Value
                        B = True
                End Select
            Next
            ' Warns only when no Color attribute was seen and the RGB set is partial. With Red and
            ' Green but no Blue the message shows; with all three, or none, it does not. Result
            ' stays True in every case.
            If C = False And (R Or G Or B) Then
                If Not (R = True And G = True And B = True) Then
                    MsgBox(My.Resources.ColorSetForLayer & Name & My.Resources.DidNotIncludeAColorForEitherRGOrBInputIgnored)
                End If
            End If
        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Result = False
        End If
        Return Result
    End Function
    ''' <summary>
    ''' Creates a xml node element from a ColorSetInstance
    ''' </summary>
    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim xxmlAttribute As XmlAttribute
        Dim xmlRoot As XmlElement = XMLDoc.CreateElement(ElementName)
        If Name Is Nothing = False Then
            xxmlAttribute = XMLDoc.CreateAttribute("Name")
            xxmlAttribute.Value = Name
            xmlRoot.SetAttributeNode(xxmlAttribute)
        End If
        ' Nothing for the Color structure is its default empty value. An unset Color therefore
        ' takes the Else branch and the three bytes are written instead, for example Red=255
        ' Green=0 Blue=0. Once Color is set, the bytes are not written.
        If Color = Nothing = False Then
            xxmlAttribute = XMLDoc.CreateAttribute("Color")
            xxmlAttribute.Value = Color.Name
            xmlRoot.SetAttributeNode(xxmlAttribute)
        Else
            xxmlAttribute = XMLDoc.CreateAttribute("Red")
            xxmlAttribute.Value = Red.ToString
            xmlRoot.SetAttributeNode(xxmlAttribute)
            xxmlAttribute = XMLDoc.CreateAttribute("Green")
            xxmlAttribute.Value = Green.ToString
            xmlRoot.SetAttributeNode(xxmlAttribute)
            xxmlAttribute = XMLDoc.CreateAttribute("Blue")
            xxmlAttribute.Value = Blue.ToString
            xmlRoot.SetAttributeNode(xxmlAttribute)
        End If

        Return xmlRoot
    End Function
    ''' <summary>
    ''' Writes ColorSet to an xml file
    ''' </summary>
    ''' <param name="XMLFilename">The file to write to</param>
    Public Sub Write(ByVal XMLFilename As String)
        ' Save is outside any Try, so file errors reach the caller, unlike in Read(filename).
        Dim xXMLDoc As New XmlDocument
        Dim xxmlNode As XmlNode = GenerateNode(xXMLDoc)
        xXMLDoc.AppendChild(xxmlNode)
        xXMLDoc.Save(XMLFilename)
    End Sub

    Public Sub New()
        ElementName = "ColorSet"
    End Sub
End Class
