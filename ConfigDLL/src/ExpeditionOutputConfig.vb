' Holds Expedition output settings, stored as an XML element named Expedition. It adds no
' attributes of its own: Read(node) and GenerateNode only check or create the element name and
' leave the attribute work to OutputFormatConfig. Write saves a new document built from
' GenerateNode.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.XML

Imports PrilaRo
Imports PrilaRo.PCBVariables
Public Class ExpeditionOutputConfig
    Inherits OutputFormatConfig

    ''' <summary>
    ''' Runs after the base constructor, so NewCodeVersion is True on every new instance.
    ''' </summary>
    Private Sub GenerateDefaultInfo()

        NewCodeVersion = True
    End Sub

    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean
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

    Public Overrides Function Read(ByVal Node As XmlNode) As Boolean
        Dim XMLAttrib As XmlAttribute
        Dim XMLChild As XmlNode

        Read = MyBase.Read(Node)
        ' The name check ignores letter case under Option Compare Text. On a mismatch the result
        ' becomes False, whatever the base returned.
        If Node.Name = ElementName Then
            For Each XMLAttrib In Node.Attributes
                Select Case XMLAttrib.Name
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

    Public Overrides Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim XMLNodeObj As XmlElement

        XMLNodeObj = XMLDoc.CreateElement(ElementName)
        MyBase.GenerateNode(XMLDoc, XMLNodeObj)
        Return XMLNodeObj
    End Function

    ''' <summary>
    ''' Saving to an existing path replaces that file's contents.
    ''' </summary>
    Public Overrides Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As New XmlDocument()
        Dim NewNode As XmlNode
        NewNode = GenerateNode(XMLDoc)
        XMLDoc.AppendChild(NewNode)
        XMLDoc.Save(XMLFilename)
    End Sub

    Public Sub New()
        MyBase.New()
        GenerateDefaultInfo()
        ElementName = "Expedition"
        Format = PCBFormat.Expedition
        If NewExpeditionVersion Then NewExpeditionVersion = True

    End Sub
End Class
