' Stores a library name and maps it to and from an XML element named Library with a single Name
' attribute. Write saves a new document whose root is the GenerateNode result. Read(filename)
' loads a document and passes its root to Read(node), which compares the root name without regard
' to letter case under Option Compare Text.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.XML

Imports PrilaRo
Public Class ConfigLibrary
    ''' <summary>
    ''' The constructor fixes this to "Library". Read and GenerateNode both use it, so it decides
    ''' which root name a file must carry.
    ''' </summary>
    Private ElementName As String

    Private _Name As String
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    ''' <summary>
    ''' Returns False when loading or parsing throws, or on a wrong root name, which shows its own
    ''' message box.
    ''' </summary>
    Public Function Read(ByVal XMLFilename As String) As Boolean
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

    Public Function Read(ByVal Node As XmlNode) As Boolean
        Dim XMLAttrib As XmlAttribute
        Dim XMLChild As XmlNode

        Read = True
        ' A root named "library" also matches under text comparison. Attributes other than Name
        ' are ignored, and a file without Name leaves the current value unchanged.
        If Node.Name = ElementName Then
            For Each XMLAttrib In Node.Attributes
                Select Case XMLAttrib.Name
                    Case "Name"
                        Name = XMLAttrib.Value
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

    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim XMLNodeObj As XmlElement
        Dim XMLNewAttrib As XmlAttribute

        XMLNodeObj = XMLDoc.CreateElement(ElementName)
        ' Without a Name, the element is written with no attributes.
        If Name IsNot Nothing Then
            XMLNewAttrib = XMLDoc.CreateAttribute("Name")
            XMLNewAttrib.Value = Name
            XMLNodeObj.SetAttributeNode(XMLNewAttrib)
        End If
        Return XMLNodeObj
    End Function

    Public Sub Write(ByVal XMLFilename As String)
        Dim NewNode As XmlNode
        Dim XMLDoc As New XmlDocument

        NewNode = GenerateNode(XMLDoc)
        XMLDoc.AppendChild(NewNode)
        XMLDoc.Save(XMLFilename)
    End Sub

    Public Sub New()
        ElementName = "Library"
    End Sub
End Class
