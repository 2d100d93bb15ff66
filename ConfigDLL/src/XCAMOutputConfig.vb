' Holds XCAM output settings, which are the base class's output fields plus a LibraryGenerate
' flag. They are stored as an element named "XCAM", the same name the input config uses.
' Read(file) passes the document root to Read(node), which runs the base reader and then reads the
' flag from its attribute. GenerateNode writes the flag attribute first and then lets the base add
' its content to the same element. Write saves that element as the root.
Option Compare Text
Imports System.Xml
Imports PrilaRo

Public Class XCAMOutputConfig
    Inherits OutputFormatConfig

    Private _LibraryGenerate As Boolean
    Public Property LibraryGenerate() As Boolean
        Get
            Return _LibraryGenerate
        End Get
        Set(ByVal Value As Boolean)
            _LibraryGenerate = Value
        End Set
    End Property

    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean
        Dim XmlDoc As New XmlDocument()
        Read = True
        Try
            XmlDoc.Load(XMLFilename)
            ' With an argument, the function name calls the XmlNode overload rather than assigning
            ' the result.
            Read = Read(XmlDoc.DocumentElement)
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

        Read = MyBase.Read(Node)
        If Node.Name = ElementName Then
            For Each Attribute In Node.Attributes
                StrName = Attribute.Name
                If StrName = "LibraryGenerate" Then
                    ' The flag resets to False before the test, so only "true" (any case under
                    ' Option Compare Text) sets it. An absent attribute leaves the flag unchanged.
                    LibraryGenerate = False
                    If Attribute.Value = "true" Then
                        LibraryGenerate = True
                    End If
                End If
            Next
            For Each SubNode In Node.ChildNodes
                Select Case SubNode.Name
                End Select
            Next
        Else
            ' The base reader has already run on this node; only the return value reflects the
            ' mismatch.
            MsgBox(String.Format("Could not find a {0} object in this XML File", ElementName))
            Read = False
        End If
    End Function

    Overrides Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim Node As XmlElement
        Dim Attribute As XmlAttribute

        Node = XMLDoc.CreateElement(ElementName)

        ' The flag attribute is added before the base content, so it comes first among the
        ' element's attributes.
        Attribute = XMLDoc.CreateAttribute("LibraryGenerate")
        If LibraryGenerate Then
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
        XMLDoc.AppendChild(XMLNode)
        XMLDoc.Save(XMLFilename)
    End Sub

    ''' <summary>
    ''' No defaults are loaded, so LibraryGenerate starts at the Boolean default of False until a
    ''' Read sets it.
    ''' </summary>
    Public Sub New()
        ElementName = "XCAM"
        Format = PrilaRo.PCBFormat.XCAM
    End Sub

End Class
