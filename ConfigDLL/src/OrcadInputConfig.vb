' Holds the Orcad input settings and round-trips them through an XML element named "Orcad", adding
' no fields of its own to what the base class provides. Reading a file loads the document with
' external resolution off and passes its root to the node overload, which runs the base read and
' then checks the element name. GenerateNode creates the element and lets the base class fill it,
' and Write saves it as the document root.
Option Compare Text
Public Class OrcadInputConfig
    Inherits InputFormatConfig

    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean
        Dim XMLDoc As New System.Xml.XmlDocument

        ' An exception from loading or reading, or a False from the node read, makes this return
        ' False.
        Read = True
        XMLDoc.XmlResolver = Nothing
        Try
            XMLDoc.Load(XMLFilename)
            ' Called with an argument inside the function, Read names the node overload rather
            ' than the return value.
            Read = Read(XMLDoc.DocumentElement)
        Catch e As Exception

            MsgBox(My.Resources.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(e.ToString)

            Return False
        End Try

    End Function
    Public Overrides Function Read(ByVal Node As System.Xml.XmlNode) As Boolean
        Dim TempAttribute As System.Xml.XmlAttribute
        Dim ChildNode As System.Xml.XmlNode

        Read = MyBase.Read(Node)

        If Node.Name = ElementName Then

            For Each TempAttribute In Node.Attributes
            Next

            'Read all the child nodes
            For Each ChildNode In Node.ChildNodes
                Select Case ChildNode.Name

                End Select
            Next
        Else
            MsgBox(String.Format("Could not find a {0} object in this XML File", Me.ElementName))
            ' A name mismatch discards whatever the base read returned.
            Return False
        End If
    End Function
    Public Overrides Function GenerateNode(ByVal XMLDoc As System.Xml.XmlDocument) As System.Xml.XmlNode

        Dim Node As System.Xml.XmlElement

        Node = XMLDoc.CreateElement(ElementName)

        MyBase.GenerateNode(XMLDoc, Node)

        Return Node

    End Function
    Public Overrides Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As New System.Xml.XmlDocument
        Dim Node As System.Xml.XmlNode


        Node = GenerateNode(XMLDoc)

        XMLDoc.AppendChild(Node)

        XMLDoc.Save(XMLFilename)
    End Sub

    Public Sub New()
        MyBase.New()
        ElementName = "Orcad"
        Me.Format = PrilaRo.PCBFormat.Orcad
    End Sub
End Class
