' Reads and writes XCAM input settings as an XML element named "XCAM", adding nothing to what the
' InputFormatConfig base stores. Read(node) runs the base reader, then fails with a message unless
' the element name matches. Write builds the element through GenerateNode, which lets the base
' fill it, and saves it as the document root.
Option Compare Text
Imports System.Xml
Imports PrilaRo

Public Class XCAMInputConfig
    Inherits InputFormatConfig

    ''' <summary>
    ''' Returns False if reading the root node fails, or if loading or reading the file throws; on a
    ''' throw the user gets a message box and the full exception goes to Trace.
    ''' </summary>
    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean
        Dim XmlDoc As New XmlDocument()
        Read = True
        Try
            XmlDoc.Load(XMLFilename)
            ' Inside a function, its own name followed by an argument is a call, not the return
            ' variable. This therefore invokes the XmlNode overload.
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
        Read = MyBase.Read(Node)
        ' The base reader runs before the name check, so it sees the node even when the name is
        ' wrong.
        If Node.Name = ElementName Then
            For Each Attribute In Node.Attributes
            Next
            For Each SubNode In Node.ChildNodes
                Select Case SubNode.Name
                End Select
            Next
        Else
            MsgBox(String.Format("Could not find a {0} object in this XML File", ElementName))
            Read = False
        End If
    End Function

    Overrides Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim Node As XmlElement
        Node = XMLDoc.CreateElement(ElementName)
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

    Public Sub New()
        ' No defaults are set here; every value comes from the base class or a later Read.
        ElementName = "XCAM"
        Format = PrilaRo.PCBFormat.XCAM
    End Sub

End Class
