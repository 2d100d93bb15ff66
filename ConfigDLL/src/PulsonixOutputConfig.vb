' Holds Pulsonix output settings and moves them to and from XML: the base class's layer names plus
' two flags, ExtendedLayers and LibraryGenerate. The constructor seeds every field from
' PrilaRo.PCBVariables before it sets the element name and format. Read(file) loads the document
' and hands its root to Read(node), which runs the base reader first and then takes the two flags
' from the element's attributes. Write builds the element through GenerateNode and saves it as the
' document root. Option Compare Text makes the string tests case-insensitive, including attribute
' names, element names and the "true" check.
Option Compare Text
Imports System.Xml

Public Class PulsonixOutputConfig
    Inherits OutputFormatConfig

    Private _ExtendedLayers As Boolean
    Public Property ExtendedLayers() As Boolean
        Get
            Return _ExtendedLayers
        End Get
        Set(ByVal Value As Boolean)
            _ExtendedLayers = Value
        End Set
    End Property

    Private _LibraryGenerate As Boolean
    Public Property LibraryGenerate() As Boolean
        Get
            Return _LibraryGenerate
        End Get
        Set(ByVal Value As Boolean)
            _LibraryGenerate = Value
        End Set
    End Property

    ''' <summary>
    ''' Copies the shared defaults from PrilaRo.PCBVariables into this object. The three silk names
    ''' all take the same usrPadsLayerSilk value.
    ''' </summary>
    Public Sub GenerateDefaultInfo()
        usrLayerNameSilk = PrilaRo.PCBVariables.usrPadsLayerSilk
        usrLayerNameSilkName = PrilaRo.PCBVariables.usrPadsLayerSilk
        usrLayerNameSilkType = PrilaRo.PCBVariables.usrPadsLayerSilk
        usrLayerNameCY = PrilaRo.PCBVariables.usrPadsLayerCY
        usrLayerName3D = PrilaRo.PCBVariables.usrPadsLayer3D
        usrLayerNameAssy = PrilaRo.PCBVariables.usrPadsLayerAssy
        usrLayerNamePmask = PrilaRo.PCBVariables.usrPadsLayerPmask
        usrLayerNamePmaskb = PrilaRo.PCBVariables.usrPadsLayerPmaskb
        usrLayerNameSmask = PrilaRo.PCBVariables.usrPadsLayerSmask
        usrLayerNameSmaskb = PrilaRo.PCBVariables.usrPadsLayerSmaskb
        usrLayerNameSilkb = PrilaRo.PCBVariables.usrPadsLayerSilkb
        usrLayerNameAssyb = PrilaRo.PCBVariables.usrPadsLayerAssyb
        usrLayerNameElecT = PrilaRo.PCBVariables.usrPadsLayerElecT
        usrLayerNameElecB = PrilaRo.PCBVariables.usrPadsLayerElecB
        DirectImport = PrilaRo.PCBVariables.DoDirectImport
        LibraryGenerate = PrilaRo.PCBVariables.DoLibraryGenerate
        ExtendedLayers = PrilaRo.PCBVariables.DoExtendedLayers
    End Sub

    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean
        Dim XmlDoc As New XmlDocument()
        ' Starts at True, so a successful load returns whatever Read(node) reports. Only a thrown
        ' exception sets it to False here.
        Read = True
        Try
            XmlDoc.Load(XMLFilename)
            ' DocumentElement is an XmlElement, so this call resolves to the XmlNode overload
            ' below rather than recursing into this one.
            Read = Me.Read(XmlDoc.DocumentElement)
        Catch Err As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(Err.ToString)
            Read = False
        End Try
    End Function

    Overrides Function Read(ByVal Node As XmlNode) As Boolean
        Dim Attribute As XmlAttribute
        Dim SubNode As XmlNode
        Dim StrName As String

        ' The base result is kept and is changed only when the element name does not match.
        ' Parsing the flags never changes it.
        Read = MyBase.Read(Node)
        If Node.Name = ElementName Then
            For Each Attribute In Node.Attributes
                StrName = Attribute.Name
                If StrName = "LibraryGenerate" Then
                    ' The flag is reset before the test, so any value other than "true" gives
                    ' False. Under Option Compare Text, "True" and "TRUE" also count as true. If
                    ' the attribute is absent, the value from the constructor stands.
                    LibraryGenerate = False
                    If Attribute.Value = "true" Then
                        LibraryGenerate = True
                    End If
                ElseIf StrName = "ExtendedLayers" Then
                    ExtendedLayers = False
                    If Attribute.Value = "true" Then
                        ExtendedLayers = True
                    End If
                End If
            Next
            For Each SubNode In Node.ChildNodes
                Select Case SubNode.Name
                End Select
            Next
        Else
            ' The base reader has already run on this node before the mismatch is reported.
            MsgBox(String.Format("Could not find a {0} object in this XML File", ElementName))
            Read = False
        End If
    End Function

    Overrides Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim Node As XmlElement
        Dim Attribute As XmlAttribute

        Node = XMLDoc.CreateElement(ElementName)
        MyBase.GenerateNode(XMLDoc, Node)

        ' Flags are always written in lowercase as "true" or "false", which is the form Read
        ' accepts.
        Attribute = XMLDoc.CreateAttribute("LibraryGenerate")
        If LibraryGenerate Then
            Attribute.Value = "true"
        Else
            Attribute.Value = "false"
        End If
        Node.SetAttributeNode(Attribute)

        Attribute = XMLDoc.CreateAttribute("ExtendedLayers")
        If ExtendedLayers Then
            Attribute.Value = "true"
        Else
            Attribute.Value = "false"
        End If
        Node.SetAttributeNode(Attribute)

        MyBase.GenerateNode(XMLDoc, Node)

        GenerateNode = Node
    End Function

    Overrides Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As New XmlDocument()
        Dim XMLNode As XmlNode

        XMLNode = GenerateNode(XMLDoc)
        ' The generated element becomes the only root, and Save overwrites the file. Unlike Read,
        ' failures here are not caught in this method.
        XMLDoc.AppendChild(XMLNode)
        XMLDoc.Save(XMLFilename)
    End Sub

    ''' <summary>
    ''' Defaults are loaded first and identity second. The defaults therefore stand until a later
    ''' Read replaces them.
    ''' </summary>
    Public Sub New()
        GenerateDefaultInfo()
        ElementName = "Pulsonix"
        Format = PrilaRo.PCBFormat.Pulsonix
    End Sub

End Class
