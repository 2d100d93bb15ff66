Imports System.Xml

''' <summary>
''' Round-trips settings through one XML element named by ElementName; Read only accepts a node with
''' exactly that name, and GenerateNode creates one.
''' </summary>
Public Class Application_Settings

    '-- Purpose : Handle this application de same way as API_Objects.
    Dim ElementName As String = "ApplicationSettings"

    '####################################################
    '#                Properties Section
    '#                ------------------
    '####################################################
    Private _StartupFile As String = "default.config"
    Property StartupFile() As String
        Get
            Return _StartupFile
        End Get
        Set(ByVal value As String)
            _StartupFile = value
        End Set
    End Property

    '####################################################
    '#                Methods Section
    '#                ---------------
    '####################################################
    Public Function Read(ByVal XMLFilename As String) As Boolean
        '-- Purpose: read app settings from XML file.
        '-- Output: True if no errors occured.
        Dim MyXMLDoc As New Xml.XmlDocument
        Read = True
        Try
            MyXMLDoc.Load(XMLFilename)

            ' The node overload shows its own message if the root element is not
            ' ApplicationSettings.
            Read = Read(MyXMLDoc.DocumentElement)
        Catch
            ' Any load failure lands here, such as a missing file or malformed XML.
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Read = False
            Exit Function
        End Try
    End Function

    Public Function Read(ByVal Node As XmlNode) As Boolean
        '-- Purpose: Parse XML Settings Node to set our Application settings.
        Read = True
        ' The name comparison is case-sensitive.
        If Node.Name = ElementName Then
            '-- Get attributes.
            Dim Attr As XmlAttribute
            ' Unknown attributes are ignored, and an absent StartupFile attribute leaves the
            ' current value in place.
            For Each Attr In Node.Attributes
                Dim Attr_Name As String
                Attr_Name = Attr.Name
                Select Case Attr_Name
                    Case "StartupFile"
                        StartupFile = Attr.Value
                End Select
            Next
            '-- Get children.
            Dim SubNode As XmlNode
            For Each SubNode In Node.ChildNodes
                Dim SubNode_Name = SubNode.Name
                Select Case SubNode_Name
                        '-- Nothing to do.
                End Select
            Next
        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Read = False
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' The returned element belongs to XMLDoc but is not attached; the caller must append it.
    ''' </summary>
    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        '-- Purpose: Generates a node from current settings.
        Dim Node As XmlElement
        Dim Attr As XmlAttribute

        Node = XMLDoc.CreateElement(ElementName)

        '-- Properties
        If Not StartupFile Is Nothing Then
            ' Skipped when StartupFile is Nothing, so a later Read keeps whatever value that
            ' instance already holds.
            Attr = XMLDoc.CreateAttribute("StartupFile")
            Attr.Value = StartupFile
            Node.SetAttributeNode(Attr)
        End If

        Return Node
    End Function

    Public Sub Write(ByVal XMLFilename As String)
        '-- Purpose: Write current settings in the XML Settings file.
        Dim XMLDoc As New Xml.XmlDocument
        Dim Node = Me.GenerateNode(XMLDoc)
        ' Becomes the document root, which Read(String) hands to the node overload.
        XMLDoc.AppendChild(Node)
        XMLDoc.Save(XMLFilename)
    End Sub

End Class
