Option Compare Text
''' <summary>
''' Input-side Pads settings. Version is its only attribute; every other value is read and written
''' through the base class.
''' </summary>
Public Class PadsInputConfig
    Inherits InputFormatConfig

#Region " Enums, Comparisons "
    Private _Version As PrilaRo.PadsVersion
    Public Property Version() As PrilaRo.PadsVersion
        Get
            Return _Version
        End Get
        Set(ByVal Value As PrilaRo.PadsVersion)
            _Version = Value
        End Set
    End Property

#End Region  'Enums, Comparisons

#Region " Config XML Read, Generate, and Write "
    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean
        'Returns True if successful, otherwise False
        Dim Direction As New Xml.XmlDocument
        Read = True
        Try
            ' An exception from loading or from the node-level Read is caught, shown and traced.
            ' An exception, or a False result from the node-level Read, makes this return False.
            Direction.Load(XMLFilename)
            Read = Me.Read(Direction.DocumentElement)
        Catch Ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(Ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Base values are read before the element name is checked. Option Compare Text makes both the
    ''' name match and the attribute names case-insensitive.
    ''' </summary>
    Public Overloads Overrides Function Read(ByVal Node As Xml.XmlNode) As Boolean

        Dim RetVal = MyBase.Read(Node)
        If Node.Name = Me.ElementName Then
            Dim Attr As Xml.XmlAttribute
            For Each Attr In Node.Attributes
                Select Case Attr.Name
                    Case "Version"
                        Version = PrilaRo.PCBFunctions.ConvertStringToPadsVersion(Attr.Value)
                End Select
            Next Attr

            Dim Elem As Xml.XmlNode
            For Each Elem In Node.ChildNodes
                Select Case Elem.Name
                End Select
            Next Elem
        Else
            MsgBox(String.Format("Could not find a {0} object in this XML File", Me.ElementName))
            Return False
        End If

        Return RetVal
    End Function

    Public Overrides Function GenerateNode(ByVal XMLDoc As System.Xml.XmlDocument) As System.Xml.XmlNode
        Dim Elem As System.Xml.XmlElement = XMLDoc.CreateElement(Me.ElementName)

        Dim Attr As System.Xml.XmlAttribute
        Attr = XMLDoc.CreateAttribute("Version")
        Attr.Value = PrilaRo.PCBFunctions.ConvertPadsVersionToString(Version)
        Elem.SetAttributeNode(Attr)

        ' Version is set before the base adds its attributes, which fixes their order in the saved
        ' file.
        MyBase.GenerateNode(XMLDoc, Elem)
        Return Elem
    End Function

    Public Overrides Sub Write(ByVal XMLFilename As String)
        'Since this is a primary object, it will be the sole element of the xml file
        Dim Direction As New Xml.XmlDocument
        Dim rootElement As System.Xml.XmlNode = GenerateNode(Direction)
        Direction.AppendChild(rootElement)
        Direction.Save(XMLFilename)
    End Sub

    ''' <summary>
    ''' No defaults are filled in here, so Version keeps the enum default until Read sets it.
    ''' </summary>
    Public Sub New()
        Me.ElementName = "Pads"
        Me.Format = PrilaRo.PCBFormat.Pads
    End Sub

#End Region 'Config XML Read, Generate, and Write

End Class
