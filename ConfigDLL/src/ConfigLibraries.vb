' Holds a list of ConfigLibrary objects and converts it to and from a "Libraries" XML element.
' Read fills the list from the element's Library children. GenerateNode rebuilds the element from
' each entry's own node, and Write saves that element as the root of a new document. Option
' Compare Text makes the name checks case-insensitive.
Option Compare Text
Option Explicit On
Imports System.Xml
Public Class ConfigLibraries
    Private ElementName As String = "Libraries"
#Region "Config Libraries"

    ''' <summary>
    ''' Stays Nothing until the first Add, so GenerateNode checks for Nothing before looping.
    ''' </summary>
    Private _Libraries As System.Collections.Generic.List(Of ConfigLibrary)
    Public Property Libraries() As System.Collections.Generic.List(Of ConfigLibrary)
        Get
            Return Me._Libraries
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of ConfigLibrary))
            Me._Libraries = value
        End Set
    End Property
    Public Sub Add(ByVal Library As ConfigLibrary)
        If (Libraries Is Nothing) Then
            Libraries = New System.Collections.Generic.List(Of ConfigLibrary)()
        End If
        Libraries.Add(Library)
    End Sub
    ''' <summary>
    ''' Returns False, after a message box, only when Node is not a Libraries element; under Option
    ''' Compare Text, "LIBRARIES" also passes. Children with other names are skipped.
    ''' </summary>
    Public Function Read(ByVal Node As Xml.XmlNode) As Boolean
        Dim Result As Boolean = True
        If Node.Name <> ElementName Then
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Return False
        End If
        Dim Attrib As Xml.XmlAttribute
        Dim n As Xml.XmlNode
        ' here we get our attributes
        For Each Attrib In Node.Attributes
        Next
        For Each n In Node.ChildNodes
            Select Case n.Name
                Case "Library"
                    Dim Library As New ConfigLibrary
                    Library.Read(n)
                    Add(Library)
            End Select
        Next
        Return Result
    End Function
    Public Function GenerateNode(ByVal XMLDoc As Xml.XmlDocument) As System.Xml.XmlNode
        Dim XMLChild As Xml.XmlElement
        XMLChild = XMLDoc.CreateElement(ElementName)
        Dim n As System.Xml.XmlNode

        If Not IsNothing(Libraries) Then
            For Each tmp As ConfigLibrary In Libraries
                n = tmp.GenerateNode(XMLDoc)
                XMLChild.AppendChild(n)
            Next
        End If
        Return XMLChild
    End Function
    ''' <summary>
    ''' The generated element becomes the document root, and Save writes it to XMLFilename.
    ''' </summary>
    Public Sub Write(ByVal XMLFilename As String)
        Dim XMLTemp As New Xml.XmlDocument
        Dim XMLChild As Xml.XmlNode
        XMLChild = GenerateNode(XMLTemp)
        XMLTemp.AppendChild(XMLChild)
        XMLTemp.Save(XMLFilename)
    End Sub
#End Region
End Class
