' Holds Allegro output settings on top of the shared OutputFormatConfig and saves or loads them as
' XML. The constructor fills in defaults and sets the element name "Allegro" before any Read, so a
' loaded file only replaces the attributes it contains. Read(filename) loads the document and
' passes its root to Read(node). Read(node) lets the base class read the same node first and then
' applies the Allegro attributes it finds. GenerateNode writes those attributes as "true"/"false"
' text that Read accepts back, and Write saves that element as the root of a new file. Because of
' Option Compare Text, every name and value comparison below ignores case.
Option Compare Text

Imports PrilaRo
Imports System.Xml

Public Class AllegroOutputConfig
    Inherits OutputFormatConfig

    Private _Version As AllegroVersion
    Private _LibraryGenerate As Boolean
    Private _AllegroAsOrcad As Boolean
    Private _AllegroImport As Boolean
    Private _AllegroGraphics As Boolean
    Private _UpperCase As Boolean

    Public Property LibraryGenerate() As Boolean
        Get
            Return _LibraryGenerate
        End Get
        Set(ByVal Value As Boolean)
            _LibraryGenerate = Value
        End Set
    End Property

    Public Property Version() As AllegroVersion
        Get
            Return _Version
        End Get
        Set(ByVal Value As AllegroVersion)
            _Version = Value
        End Set
    End Property

    Public Property AllegroAsOrcad() As Boolean
        Get
            Return _AllegroAsOrcad
        End Get
        Set(ByVal Value As Boolean)
            _AllegroAsOrcad = Value
        End Set
    End Property

    Public Property AllegroImport() As Boolean
        Get
            Return _AllegroImport
        End Get
        Set(ByVal Value As Boolean)
            _AllegroImport = Value
        End Set
    End Property

    Public Property AllegroGraphics() As Boolean
        Get
            Return _AllegroGraphics
        End Get
        Set(ByVal Value As Boolean)
            _AllegroGraphics = Value
        End Set
    End Property

    Public Property UpperCase() As Boolean
        Get
            Return _UpperCase
        End Get
        Set(ByVal Value As Boolean)
            _UpperCase = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets the starting values used by the constructor. LibraryGenerate is not set here, so it
    ''' starts as the Boolean default False. For example, a new instance writes Version for
    ''' Allegro16_0, AllegroAsOrcad true, AllegroImport false, AllegroGraphics true and UpperCase
    ''' false.
    ''' </summary>
    Private Sub GenerateDefaultInfo()
        _Version = AllegroVersion.Allegro16_0
        AllegroAsOrcad = True
        AllegroImport = False
        AllegroGraphics = True
        _UpperCase = False
    End Sub

    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean

        Dim Doc As XmlDocument = New System.Xml.XmlDocument
        Dim Success As Boolean = True

        Try
            ' Clearing the resolver stops Load from fetching external DTDs or entities that the
            ' file refers to.
            Doc.XmlResolver = Nothing
            Doc.Load(XMLFilename)

            Success = Read(Doc.DocumentElement)
        Catch ex As Exception
            ' Any load or parse failure, including an exception thrown inside Read(node), is shown
            ' to the user and traced, and the method returns False instead of throwing.
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ex.ToString)
            Success = False
        End Try
        Return Success
    End Function

    Public Overrides Function Read(ByVal Node As System.Xml.XmlNode) As Boolean
        ' The base class reads the same node first. Its result is kept unless the element name
        ' check below fails, and processing goes on even if the base returned False.
        Dim Success As Boolean = MyBase.Read(Node)
        Dim ChildNode As XmlNode
        Dim Attrib As XmlAttribute

        If Node.Name = ElementName Then
            ' Each known attribute replaces its property, unknown attributes are ignored, and a
            ' missing attribute leaves the current value. A Boolean becomes True only when its
            ' text equals "true" ignoring case, so "True" gives True while "yes" or "1" gives
            ' False.
            For Each Attrib In Node.Attributes
                Select Case Attrib.Name
                    Case "Version"
                        Version = PCBFunctions.ConvertStringToAllegroVersion(Attrib.Value)
                    Case "LibraryGenerate"
                        LibraryGenerate = False
                        If Attrib.Value = "true" Then
                            LibraryGenerate = True
                        End If
                    Case "AllegroAsOrcad"
                        AllegroAsOrcad = False
                        If Attrib.Value = "true" Then
                            AllegroAsOrcad = True
                        End If
                    Case "AllegroImport"
                        AllegroImport = False
                        If Attrib.Value = "true" Then
                            AllegroImport = True
                        End If
                    Case "AllegroGraphics"
                        AllegroGraphics = False
                        If Attrib.Value = "true" Then
                            AllegroGraphics = True
                        End If
                    Case "UpperCase"
                        UpperCase = False
                        If Attrib.Value = "true" Then
                            UpperCase = True
                        End If
                End Select
            Next

            ' No child element names are matched, so child elements are walked and ignored.
            For Each ChildNode In Node.ChildNodes
                Select Case ChildNode.Name
                End Select
            Next
        Else
            ' If the root has another name, a message is shown and False is returned, and every
            ' Allegro property keeps its previous value.
            MsgBox(String.Format("Could not find a {0} object in this XML File", ElementName))
            Success = False
        End If

        Return Success
    End Function

    ''' <summary>
    ''' The Allegro attributes are set before the base class adds its own to the same element. Read
    ''' handles attributes by name, not by position.
    ''' </summary>
    Public Overrides Function GenerateNode(ByVal XMLDoc As System.Xml.XmlDocument) As System.Xml.XmlNode
        Dim XMLNode As XmlElement = XMLDoc.CreateElement(ElementName)
        Dim XMLAttrib As XmlAttribute

        XMLAttrib = XMLDoc.CreateAttribute("Version")
        XMLAttrib.Value = PCBFunctions.ConvertAllegroVersionToString(Version)
        XMLNode.SetAttributeNode(XMLAttrib)

        XMLAttrib = XMLDoc.CreateAttribute("LibraryGenerate")
        If LibraryGenerate = True Then
            XMLAttrib.Value = "true"
        Else
            XMLAttrib.Value = "false"
        End If

        XMLNode.SetAttributeNode(XMLAttrib)

        XMLAttrib = XMLDoc.CreateAttribute("AllegroAsOrcad")
        If AllegroAsOrcad = True Then
            XMLAttrib.Value = "true"
        Else
            XMLAttrib.Value = "false"
        End If
        XMLNode.SetAttributeNode(XMLAttrib)

        XMLAttrib = XMLDoc.CreateAttribute("AllegroImport")
        If AllegroImport = True Then
            XMLAttrib.Value = "true"
        Else
            XMLAttrib.Value = "false"
        End If
        XMLNode.SetAttributeNode(XMLAttrib)

        XMLAttrib = XMLDoc.CreateAttribute("AllegroGraphics")
        If AllegroGraphics = True Then
            XMLAttrib.Value = "true"
        Else
            XMLAttrib.Value = "false"
        End If
        XMLNode.SetAttributeNode(XMLAttrib)

        XMLAttrib = XMLDoc.CreateAttribute("UpperCase")
        If UpperCase = True Then
            XMLAttrib.Value = "true"
        Else
            XMLAttrib.Value = "false"
        End If
        XMLNode.SetAttributeNode(XMLAttrib)

        MyBase.GenerateNode(XMLDoc, XMLNode)

        Return XMLNode
    End Function

    Overrides Sub Write(ByVal XMLFilename As String)
        Dim Doc As XmlDocument = New System.Xml.XmlDocument
        Dim XMLNode As XmlNode

        XMLNode = GenerateNode(Doc)
        Doc.AppendChild(XMLNode)
        ' Save overwrites any existing file. Failures here are not caught, so they reach the
        ' caller.
        Doc.Save(XMLFilename)
    End Sub

    Public Sub New()
        GenerateDefaultInfo()
        ElementName = "Allegro"
        Format = PCBFormat.Allegro

        ' NewCodeVersion is set only when the global flag is True; otherwise it keeps the value
        ' the base class gave it.
        If PCBVariables.NewAllegroVersion = True Then
            NewCodeVersion = True
        End If
    End Sub
End Class
