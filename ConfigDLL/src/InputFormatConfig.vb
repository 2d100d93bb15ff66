' Base class for input format settings. It keeps an element name, a format and a library
' directory, and maps them to and from an XML element named by ElementName. Read(filename) loads a
' document and sends its root to the overridable Read(node), and Write asks the overridable
' GenerateNode for a root element and saves it. The two-argument GenerateNode only adds attributes
' to an element created elsewhere, so a derived class can build its own element and still reuse
' this attribute writing.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.XML

Imports PrilaRo
Imports PrilaRo.PCBFunctions
Public Class InputFormatConfig
    ''' <summary>
    ''' Not set by this class's constructor. A caller or a derived class must set it before Read or
    ''' GenerateNode, because both the name check and the created element use it.
    ''' </summary>
    Private _ElementName As String
    Public Property ElementName() As String
        Get
            Return _ElementName
        End Get
        Set(ByVal value As String)
            _ElementName = value
        End Set
    End Property

    Private _Format As PCBFormat
    Public Property Format() As PCBFormat
        Get
            Return _Format
        End Get
        Set(ByVal value As PCBFormat)
            _Format = value
        End Set
    End Property

    Private _LibraryDirectory As String
    Public Property LibraryDirectory() As String
        Get
            Return _LibraryDirectory
        End Get
        Set(ByVal value As String)
            _LibraryDirectory = value
        End Set
    End Property

    ''' <summary>
    ''' Returns False when the root element does not match or when loading or parsing throws. On a
    ''' throw the user sees a message box, and the exception text goes to Trace.
    ''' </summary>
    Public Overridable Function Read(ByVal XMLFilename As String) As Boolean
        Dim XMLDoc As New XmlDocument
        Read = True
        Try
            XMLDoc.Load(XMLFilename)
            Read = Read(XMLDoc.DocumentElement)
        Catch ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ex.ToString)
            Read = False
        End Try
    End Function

    Public Overridable Function Read(ByVal Node As XmlNode) As Boolean
        Dim XMLAttrib As XmlAttribute
        Dim XMLChild As XmlNode

        Read = True
        If Node.Name = ElementName Then
            For Each XMLAttrib In Node.Attributes
                Select Case XMLAttrib.Name
                    Case "Format"
                        ' PCBFunctions.ConvertStringToFormat turns the text into a PCBFormat. A
                        ' missing Format attribute leaves the current value.
                        Format = PCBFunctions.ConvertStringToFormat(XMLAttrib.Value)
                    Case "LibraryDirectory"
                        LibraryDirectory = XMLAttrib.Value
                End Select
            Next
            For Each XMLChild In Node.ChildNodes
                Select Case XMLChild.Name
                End Select
            Next
        Else
            MsgBox(String.Format("Could not find a {0} object in this XML File", ElementName))
            Read = False
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Format is always written. LibraryDirectory is left out when it is Nothing, so a later Read
    ''' keeps it as Nothing.
    ''' </summary>
    Public Overridable Sub GenerateNode(ByVal XMLDoc As XmlDocument, ByRef Element As XmlElement)
        Dim XMLNewAttrib As XmlAttribute

        XMLNewAttrib = XMLDoc.CreateAttribute("Format")
        XMLNewAttrib.Value = PCBFunctions.ConvertFormatToString(Format)
        Element.SetAttributeNode(XMLNewAttrib)

        If LibraryDirectory IsNot Nothing Then
            XMLNewAttrib = XMLDoc.CreateAttribute("LibraryDirectory")
            XMLNewAttrib.Value = LibraryDirectory
            Element.SetAttributeNode(XMLNewAttrib)
        End If
    End Sub

    Public Overridable Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim XMLNodeObj As XmlElement

        XMLNodeObj = XMLDoc.CreateElement(ElementName)
        ' This goes through the overridable two-argument overload, so a derived class's version
        ' fills the element.
        GenerateNode(XMLDoc, XMLNodeObj)
        Return XMLNodeObj
    End Function

    Public Overridable Sub Write(ByVal XMLFilename As String)
        Dim NewNode As XmlNode
        Dim XMLDoc As New XmlDocument

        NewNode = GenerateNode(XMLDoc)
        XMLDoc.AppendChild(NewNode)
        XMLDoc.Save(XMLFilename)
    End Sub

    Public Sub New()
    End Sub
End Class
